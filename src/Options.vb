''' <summary>
''' The options dialog. Its menu item is hidden and holds no settings yet.
''' </summary>
Public Class Options
    Inherits System.Windows.Forms.Form
End Class
