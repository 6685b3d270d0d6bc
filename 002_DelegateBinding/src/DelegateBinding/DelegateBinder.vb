Imports System.Reflection.Emit
Imports System.Reflection


Namespace DelegateBinding
    Friend Class DelegateBinder

        Friend Delegate Sub ActionHandler(ByVal o As Object)
        Friend Shared DeclaringModule As [Module] = GetType(DelegateBinder).Assembly.ManifestModule
        Friend Shared Sub BindDelegateFields(ByVal typemdt As Integer)
            ' typemdt is a row number added to &H2000000: 5 resolves token &H2000005.
            Dim t As Type = DeclaringModule.ResolveType(&H2000000 + typemdt)
            Dim p As Reflection.FieldInfo
            Dim q As Reflection.MethodInfo
            For Each p In t.GetFields()
                ' The field's token plus &H6000000 gives the method token: &H4000003 becomes
                ' &HA000003.
                q = CType(DeclaringModule.ResolveMethod(p.MetadataToken + &H6000000), Reflection.MethodInfo)
                ' Fields are set as Shared, with t as the delegate type.
                p.SetValue(Nothing, [Delegate].CreateDelegate(t, q))
            Next
        End Sub

    End Class
End Namespace
