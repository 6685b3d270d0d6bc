Imports System.Reflection.Emit
Imports System.Reflection


Namespace DelegateBinding
    Friend Class DelegateBinder

        Friend Delegate Sub ActionHandler(ByVal o As Object)
        Friend Shared DeclaringModule As [Module] = GetType(DelegateBinder).Assembly.ManifestModule
        Friend Shared Sub BindDelegateFields(ByVal typeRow As Integer)
            ' typeRow is a row number added to &H2000000: 5 resolves token &H2000005.
            Dim delegateType As Type = DeclaringModule.ResolveType(&H2000000 + typeRow)
            Dim field As Reflection.FieldInfo
            Dim method As Reflection.MethodInfo
            For Each field In delegateType.GetFields()
                ' The field's token plus &H6000000 gives the method token: &H4000003 becomes
                ' &HA000003.
                method = CType(DeclaringModule.ResolveMethod(field.MetadataToken + &H6000000), Reflection.MethodInfo)
                ' Fields are set as Shared, each to a delegate of delegateType.
                field.SetValue(Nothing, [Delegate].CreateDelegate(delegateType, method))
            Next
        End Sub

    End Class
End Namespace
