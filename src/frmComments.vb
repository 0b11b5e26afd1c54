Imports System.Net

''' <summary>
''' Sends a comment and suggestions to the DownloadsComment web service. When it was handed the
''' main window on close, closing this form closes that window too, so the program ends.
''' </summary>
Public Class frmComments

    Public frmMainMDI As System.Windows.Forms.Form

    Public Sub New()
        MyBase.New()

        'This call is required by the Windows Form Designer.
        InitializeComponent()

        'Add any initialization after the InitializeComponent() call

    End Sub

    Private Sub btnSend_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnSend.Click

        If Len(txtComment.Text) = 0 Then
            MsgBox("Please enter a comment before sending!", MsgBoxStyle.Critical, "No Comment")
            Exit Sub
        End If

        Me.Cursor = Cursors.WaitCursor
        Dim Auth As New DownloadsComment.DownloadsCommentAuthHeader
        Auth.Username = "<username>"
        Auth.Password = "<password>"

        Dim Comments As New DownloadsComment.DownloadsComment
        Comments.DownloadsCommentAuthHeaderValue = Auth
        Comments.Credentials = CredentialCache.DefaultCredentials
        Try
            If CInt(Comments.SecureMethod()) <> 1 Then
                MsgBox("Invalid Username and or Password for the Comments Web Service!")
                Me.Cursor = Cursors.Default
                Exit Sub
            End If
            Comments.InsertDownloadsComment("JalnoZo", txtComment.Text, txtSuggestions.Text)
        Catch ex As Exception
            MsgBox("Unable to establish needed connection!, Your internet connection may not be active!")
            Me.Cursor = Cursors.Default
            Exit Sub
        End Try

        Me.Cursor = Cursors.Default
        MsgBox("Thank you for your comments!", MsgBoxStyle.Information + MsgBoxStyle.OkOnly, "Thank You!")
        Me.Close()
    End Sub

    Private Sub btnCancel_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnCancel.Click
        Me.Close()
    End Sub

    ''' <summary>
    ''' The main window this form was handed is closed once this dialog has ended, after the
    ''' window's own Closing handler that showed it has returned; a Close from inside that handler
    ''' is not taken everywhere (Mono disposes the window without raising Closing again).
    ''' </summary>
    Private Sub frmComments_FormClosed(ByVal sender As Object, ByVal e As System.Windows.Forms.FormClosedEventArgs) Handles MyBase.FormClosed
        If IsNothing(frmMainMDI) Then Exit Sub
        Dim closer As New Timer With {.Interval = 100}
        AddHandler closer.Tick, Sub()
                                    If Me.Modal Then Exit Sub
                                    closer.Dispose()
                                    frmMainMDI.Close()
                                End Sub
        closer.Start()
    End Sub

End Class
