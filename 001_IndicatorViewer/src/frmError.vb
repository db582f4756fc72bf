' Error dialog: callers set the message and detail text through write-only properties before
' showing it; the user can copy the detail to the clipboard or close with OK.
Imports System.Windows.Forms

Public Class frmError
    Inherits System.Windows.Forms.Form

    Public WriteOnly Property Msg() As String
        Set(ByVal value As String)
            Me.txtMsg.Text = value
        End Set
    End Property

    Public WriteOnly Property Detail() As String
        Set(ByVal value As String)
            Me.txtDetail.Text = value
        End Set
    End Property

    Private Sub cmdCopy_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles cmdCopy.Click
        'クリップボードを操作する
        My.Computer.Clipboard.Clear()
        ' Only the detail text is copied, not the message.
        My.Computer.Clipboard.SetText(Me.txtDetail.Text)
    End Sub

    Private Sub OK_Button_Click_1(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles OK_Button.Click
        ' A ShowDialog caller receives OK as the result.
        Me.DialogResult = Windows.Forms.DialogResult.OK
        Me.Close()
    End Sub
End Class
