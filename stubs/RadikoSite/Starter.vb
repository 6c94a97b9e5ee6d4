' Stands in for starting RadikoPlayer.exe directly: starts the local stand-in for radiko.jp and the
' author's site, then runs the program in its own AppDomain with its requests sent there.
Module Starter

    <STAThread>
    Sub Main(args As String())
        Dim site As New Site()
        site.Start()
        ' RadikoPlayer.exe is copied beside this starter by the project reference. Its own domain
        ' makes My.Application.Info and the config file those of RadikoPlayer.
        Dim exe As String = Path.Combine(AppDomain.CurrentDomain.BaseDirectory, "RadikoPlayer.exe")
        Dim setup As New AppDomainSetup With {.ApplicationBase = Path.GetDirectoryName(exe), .ConfigurationFile = exe & ".config"}
        Dim domain As AppDomain = AppDomain.CreateDomain("RadikoPlayer", Nothing, setup)
        domain.SetData("Port", site.Port)
        domain.DoCallBack(AddressOf RedirectInDomain)
        Dim code As Integer = domain.ExecuteAssembly(exe, args)
        site.Stop()
        Environment.Exit(code)
    End Sub

    Sub RedirectInDomain()
        Site.Redirect(CInt(AppDomain.CurrentDomain.GetData("Port")))
    End Sub

End Module
