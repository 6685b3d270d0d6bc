Imports PDFLibNet

Namespace OutlineModel

''' <summary>
''' OutlineNode
''' </summary>
Friend Class OutlineNode

    ''' <summary>
    ''' OutlineItem's text
    ''' </summary>
    Friend Title As String
    ''' <summary>
    ''' Instance of OutlineItem
    ''' </summary>
    Friend OutlineEntry As OutlineItem
    ''' <summary>
    ''' Instance of main pdfwrapper
    ''' </summary>
    Friend Document As PDFWrapper = Nothing
    ''' <summary>
    ''' Collection of Children OutlineNodes (OutlineNode collection)
    ''' </summary>
    Friend ChildNodes As List(Of OutlineNode)

    ''' <summary>
    ''' Returns the list itself, not a copy. It stays Nothing until assigned, since the constructor
    ''' does not create it, so callers must check for Nothing.
    ''' </summary>
    Friend Function GetChildNodes() As List(Of OutlineNode)
        Return ChildNodes
    End Function

    ''' <summary>
    ''' Initialize OutlineNode
    ''' </summary>
    ''' <param name="strTitle">OutlineItem Title</param>
    ''' <param name="olItem">OutlineItem object</param>
    ''' <param name="pdfFile">Instance of main pdfWrapper object</param>
    Friend Sub New(ByVal strTitle As String, ByVal olItem As OutlineItem, ByVal pdfFile As PDFWrapper)
        'Initialize object
        Title = strTitle : OutlineEntry = olItem : Document = pdfFile
    End Sub

End Class
End Namespace
