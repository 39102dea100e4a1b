Imports Microsoft.Win32

Public NotInheritable Class SplashScreen

    Private Sub LoadSplashImageAsNeeded()
        ' Opened read-only; the Using block closes the key handle when the lookup ends.
        Using versionKey As RegistryKey = My.Computer.Registry.LocalMachine.OpenSubKey _
    ("SOFTWARE\Kofax Image Products\Ascent Capture\3.0", False)


            ' Joining with "" turns a missing key or CurrentVersion value into an empty string.
            ' Matching is exact, so any value not listed, such as "10.1", matches no case and
            ' leaves the form on its plain white background.
            Select Case "" & versionKey?.GetValue("CurrentVersion")
                Case "8.0"
                    Me.BackgroundImage = My.Resources.Splash_kc8
                Case "9.0", "9.0.1"
                    Me.BackgroundImage = My.Resources.Splash_kc9
                Case "10.0"
                    Me.BackgroundImage = My.Resources.Splash_kc10
            End Select
        End Using
    End Sub

    Private Sub SplashScreen_Load(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Me.Load
        ' Set up the dialog text at runtime according to the application's assembly information.  

        If My.Application.Info.Title <> "" Then
            ApplicationTitle.Text = My.Application.Info.Title
        Else
            ' If the application title is missing, use the application name, without the extension.
            ApplicationTitle.Text = System.IO.Path.GetFileNameWithoutExtension(My.Application.Info.AssemblyName)
        End If
        LoadSplashImageAsNeeded()
        ' Format the version information using the text set into the Version control at design time as the
        '  formatting string.  This allows for effective localization if desired.
        Version.Text = System.String.Format(Version.Text, My.Application.Info.Version.Major, My.Application.Info.Version.Minor, My.Application.Info.Version.Build)
        Copyright.Text = My.Application.Info.Copyright

    End Sub

End Class
