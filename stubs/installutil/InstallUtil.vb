''' <summary>
''' Stand-in for the Windows installer host (InstallUtil, or a setup project's custom action), which
''' these machines lack: installutil [/u] /dir=&lt;folder&gt; /langID=&lt;id&gt; &lt;assembly.dll&gt;
''' creates each Installer of the assembly marked RunInstaller(True), gives it the parameters in its
''' Context, and calls Install with a new state dictionary, or Uninstall with /u.
''' </summary>
Module InstallUtil
    Sub Main(args() As String)
        For Each t In Reflection.Assembly.LoadFrom(args.Last()).GetTypes()
            Dim attr = CType(Attribute.GetCustomAttribute(t, GetType(RunInstallerAttribute)), RunInstallerAttribute)
            If t.IsSubclassOf(GetType(Installer)) AndAlso attr IsNot Nothing AndAlso attr.RunInstaller Then
                Dim inst = CType(Activator.CreateInstance(t), Installer)
                ' Set one by one: Mono's InstallContext(logFile, args) alters the values it parses.
                inst.Context = New InstallContext()
                For Each arg In args.Where(Function(a) a.StartsWith("/") AndAlso a.Contains("="))
                    Dim pair = arg.Substring(1).Split(New Char() {"="c}, 2)
                    inst.Context.Parameters(pair(0)) = pair(1)
                Next
                If args.Contains("/u") Then
                    inst.Uninstall(Nothing)
                Else
                    inst.Install(New Hashtable())
                End If
            End If
        Next
    End Sub
End Module
