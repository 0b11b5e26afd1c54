Public NotInheritable Class frmSplashScreen

    Private Sub frmSplashScreen_Load(ByVal sender As Object, ByVal e As System.EventArgs) Handles Me.Load
        lblMessage.Text = "Loading available MS SQL hosts!" & vbCrLf & vbCrLf & "Applicaiton will startup once populated!"
        'Set up the dialog text at runtime according to the application's assembly information.  

        'Application title
        If My.Application.Info.Title <> "" Then
            ' An empty Title falls back to the assembly name without its extension.
            ApplicationTitle.Text = My.Application.Info.Title
        Else
            'If the application title is missing, use the application name, without the extension
            ApplicationTitle.Text = System.IO.Path.GetFileNameWithoutExtension(My.Application.Info.AssemblyName)
        End If

        'Format the version information using the executable's file version.  
        Dim fileVersion As System.Diagnostics.FileVersionInfo = System.Diagnostics.FileVersionInfo.GetVersionInfo(Application.ExecutablePath)
        ' The executable's file version replaces the designer placeholder text.
        Version.Text = "Version: " & fileVersion.FileVersion

        'Copyright info
        Copyright.Text = My.Application.Info.Copyright

    End Sub
End Class
