' The tests share one display and one printer queue: they run one at a time.
<Assembly: CollectionBehavior(DisableTestParallelization:=True)>
