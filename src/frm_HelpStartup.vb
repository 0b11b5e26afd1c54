''' <summary>
''' The form holds no logic beyond its designer setup.
''' </summary>
Public Class frm_HelpStartup

    Public Sub New()
        MyBase.New()

        'This call is required by the Windows Form Designer.
        InitializeComponent()

        'Add any initialization after the InitializeComponent() call

    End Sub

End Class
