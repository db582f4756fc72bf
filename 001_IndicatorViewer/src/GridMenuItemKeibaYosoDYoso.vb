''' <summary>
''' Menu item that, when clicked, builds the web address of one race's prediction page and opens it
''' with the system's default handler. Each of the three constructors sets the same caption and
''' copies the race's date, place, kaiji, nichiji and no, from a Seiseki, a Denma or separate
''' values. The click handler then joins a configured base address with the date, place and race
''' number.
''' </summary>
Public Class GridMenuItemKeibaYosoDYoso
    Inherits System.Windows.Forms.ToolStripMenuItem

    Dim date_ As Date
    Dim place As String
    Dim kaiji As String
    Dim nichiji As String
    Dim no As String

    Public Sub New(ByVal seiseki As AppCommon.Seiseki)
        MyBase.Text = "競馬予想Ｄの予想を見る"
        date_ = seiseki.date
        place = seiseki.place
        kaiji = seiseki.kaiji
        nichiji = seiseki.nichiji
        no = seiseki.no
    End Sub

    Public Sub New(ByVal denma As AppCommon.Denma)
        MyBase.Text = "競馬予想Ｄの予想を見る"
        date_ = denma.date
        place = denma.place
        kaiji = denma.kaiji
        nichiji = denma.nichiji
        no = denma.no
    End Sub

    Public Sub New(ByVal [date] As Date, ByVal place As String, ByVal kaiji As String,
                   ByVal nichiji As String, ByVal no As String)
        MyBase.Text = "競馬予想Ｄの予想を見る"
        Me.date_ = [date]
        Me.place = place
        Me.kaiji = kaiji
        Me.nichiji = nichiji
        Me.no = no
    End Sub

    Protected Overrides Sub OnClick(ByVal e As System.EventArgs)
        Dim url As New System.Text.StringBuilder

        url.Append(frmMdi.ConfigByHttp("KeibaYosoDAllYosoUrl").ToString)
        url.Append(date_.ToString("yyyyMMdd"))
        url.Append("-")
        ' place and no must parse as integers, or Integer.Parse throws before anything opens. Each
        ' is zero-padded to two digits, so place "5" and no "11" end the address with
        ' "-05-11.html" after the yyyyMMdd date.
        url.Append(String.Format("{0,2:00}", Integer.Parse(place)))
        url.Append("-")
        url.Append(String.Format("{0,2:00}", Integer.Parse(no)))
        url.Append(".html")
        System.Diagnostics.Process.Start(url.ToString)
    End Sub

End Class
