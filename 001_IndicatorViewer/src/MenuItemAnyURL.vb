''' <summary>
''' Menu item that shows the given title and, on click, hands its stored URL to Process.Start.
''' </summary>
Public Class MenuItemAnyURL
    Inherits System.Windows.Forms.ToolStripMenuItem

    Private url As String

    Public Sub New(ByVal title As String, ByVal url As String)
        MyBase.Text = title
        Me.url = url
    End Sub

    Protected Overrides Sub OnClick(ByVal e As System.EventArgs)
        System.Diagnostics.Process.Start(url)
    End Sub

End Class
