' Registers an assembly resolver at startup, so that QRCoder and Newtonsoft.Json load from byte
' arrays in the resources whenever the runtime cannot find them.
Namespace My

    Partial Friend Class MyApplication

        Private Sub AppStart(ByVal sender As Object, ByVal e As Microsoft.VisualBasic.ApplicationServices.StartupEventArgs) Handles Me.Startup
            ' Set Assembly Resolver  
            AddHandler AppDomain.CurrentDomain.AssemblyResolve, AddressOf Me.AssembliesResolver
        End Sub

        Private Function AssembliesResolver(ByVal sender As Object, ByVal e As ResolveEventArgs) As System.Reflection.Assembly
            ' Only the simple name is compared below, so any requested version or culture of these
            ' libraries matches.
            Dim requested As New Reflection.AssemblyName(e.Name)
            'Load assembly with its name at Resources File  
            Select Case requested.Name
                Case "QRCoder"
                    Return System.Reflection.Assembly.Load(Resources.QRCoder)
                Case "Newtonsoft.Json"
                    Return System.Reflection.Assembly.Load(Resources.Newtonsoft_Json)
            End Select

            ' Returning Nothing for other names lets the runtime report the load failure.
            Return Nothing
        End Function
    End Class

End Namespace
