' Context-menu items that open a race's video or result page, or a web search, in the user's
' browser. Each race item copies date, place, kaiji, nichiji and no from a Seiseki, a Denma or
' loose values when it is built. On click it assembles a URL from those values and hands it to
' Process.Start. The three result-page items read their base URL from frmMdi.ConfigByHttp at click
' time, and every race item expects these codes to be numeric text.
Imports System.Text
Imports System.Web

Public Class GridMenuItemJRV
    Inherits ToolStripMenuItem

    Private [date] As DateTime
    Private place As String
    Private kaiji As String
    Private nichiji As String
    Private no As String
    Private isRace As Boolean

    ''' <summary>
    ''' umaNo only adds a horse-number suffix to the caption, formatted by General.CnvMaruNum. It is
    ''' not stored and never reaches the URL.
    ''' </summary>
    Public Sub New(seiseki As AppCommon.Seiseki, isRace As Boolean, Optional umaNo As String = "")
        If isRace Then
            Me.Text = "レース映像(JRAﾚｰｼﾝｸﾞﾋﾞｭｰﾜｰ会員のみ) "
        Else
            Me.Text = "パドック映像(JRAﾚｰｼﾝｸﾞﾋﾞｭｰﾜｰ会員のみ) "
        End If

        If umaNo <> "" Then
            Me.Text += "馬番:" & General.CnvMaruNum(umaNo)
        End If

        Me.date = seiseki.date
        Me.place = seiseki.place
        Me.kaiji = seiseki.kaiji
        Me.nichiji = seiseki.nichiji
        Me.no = seiseki.no
        Me.isRace = isRace
    End Sub

    Public Sub New(denma As AppCommon.Denma, isRace As Boolean)
        If isRace Then
            Me.Text = "レース映像(JRAﾚｰｼﾝｸﾞﾋﾞｭｰﾜｰ会員のみ) "
        Else
            Me.Text = "パドック映像(JRAﾚｰｼﾝｸﾞﾋﾞｭｰﾜｰ会員のみ) "
        End If

        Me.date = denma.date
        Me.place = denma.place
        Me.kaiji = denma.kaiji
        Me.nichiji = denma.nichiji
        Me.no = denma.no
        Me.isRace = isRace
    End Sub


    Public Sub New([date] As DateTime, place As String, kaiji As String, nichiji As String, no As String, isRace As Boolean)
        If isRace Then
            Me.Text = "レース映像(JRAﾚｰｼﾝｸﾞﾋﾞｭｰﾜｰ会員のみ) "
        Else
            Me.Text = "パドック映像(JRAﾚｰｼﾝｸﾞﾋﾞｭｰﾜｰ会員のみ) "
        End If

        Me.date = [date]
        Me.place = place
        Me.kaiji = kaiji
        Me.nichiji = nichiji
        Me.no = no
        Me.isRace = isRace
    End Sub

    ''' <summary>
    ''' Packs the race into a compact code. For example, place "05", kaiji "02", nichiji "11" and no
    ''' "09" append "5", "2", "b" and "9", giving "52b9" after the two-digit year.
    ''' </summary>
    Protected Overrides Sub OnClick(e As System.EventArgs)
        Dim sb As New StringBuilder

        sb.Append("https://regist.prc.jp/api/windowopen.aspx?target=race/")
        sb.Append([date].ToString("yyyy") & "/")
        sb.Append([date].ToString("yyyyMMdd") & "/")
        sb.Append([date].ToString("yy"))
        If place = "10" Then
            sb.Append("a")
        Else
            ' Takes the second character, so place must be two characters long: "05" gives "5". A
            ' one-character code would throw ArgumentOutOfRangeException.
            sb.Append(place.Substring(1, 1))
        End If
        ' Val followed by CStr drops leading zeros, so "03" becomes "3". Text that is not numeric
        ' gives "0".
        sb.Append(CStr(Val(kaiji)))
        ' Values 10 to 15 become a single letter from a to f, so each value takes one character.
        ' Other values lose their leading zeros through Val.
        If (nichiji.Equals("10")) Then
            sb.Append("a")
        ElseIf (nichiji.Equals("11")) Then
            sb.Append("b")
        ElseIf (nichiji.Equals("12")) Then
            sb.Append("c")
        ElseIf (nichiji.Equals("13")) Then
            sb.Append("d")
        ElseIf (nichiji.Equals("14")) Then
            sb.Append("e")
        ElseIf (nichiji.Equals("15")) Then
            sb.Append("f")
        Else
            sb.Append(CStr(Val(nichiji)))
        End If

        ' Race numbers 10 to 12 become a to c. Any other race keeps only its second character, so
        ' "07" gives "7" and a one-character no would throw.
        If no = "10" Then
            sb.Append("a")
        ElseIf no = "11" Then
            sb.Append("b")
        ElseIf no = "12" Then
            sb.Append("c")
        Else
            sb.Append(no.Substring(1, 1))
        End If
        ' A race video uses quality 2, while a paddock video adds "_p" to the target and uses
        ' quality 1.
        If isRace Then
            sb.Append("&quality=2")
        Else
            sb.Append("_p&quality=1")
        End If

        ' Given a URL string, Process.Start goes through the shell, which opens the URL in the
        ' default browser.
        Process.Start(sb.ToString)

    End Sub


End Class

Public Class GridMenuItemYahooSeiseki
    Inherits ToolStripMenuItem

    Private [date] As DateTime
    Private place As String
    Private kaiji As String
    Private nichiji As String
    Private no As String

    Public Sub New(seiseki As AppCommon.Seiseki)
        MyBase.Text = "レース結果(Yahoo!スポーツ 競馬)"

        Me.date = seiseki.date
        Me.place = seiseki.place
        Me.kaiji = seiseki.kaiji
        Me.nichiji = seiseki.nichiji
        Me.no = seiseki.no
    End Sub

    ''' <summary>
    ''' This caption adds a weekly-update note. The URL built on click is the same whichever
    ''' constructor was used.
    ''' </summary>
    Public Sub New(denma As AppCommon.Denma)
        MyBase.Text = "レース結果(Yahoo!スポーツ 競馬) [毎週月曜更新]"

        Me.date = denma.date
        Me.place = denma.place
        Me.kaiji = denma.kaiji
        Me.nichiji = denma.nichiji
        Me.no = denma.no
    End Sub

    Public Sub New([date] As DateTime, place As String, kaiji As String, nichiji As String, no As String)
        MyBase.Text = "レース結果(Yahoo!スポーツ 競馬)"

        Me.date = [date]
        Me.place = place
        Me.kaiji = kaiji
        Me.nichiji = nichiji
        Me.no = no
    End Sub

    ''' <summary>
    ''' Appends the year, then four zero-padded two-digit segments, each followed by a slash. For
    ''' example, place "5", kaiji "2", nichiji "11" and no "9" give "05/02/11/09/" before
    ''' "result.html". Integer.Parse throws on empty or non-numeric codes.
    ''' </summary>
    Protected Overrides Sub OnClick(e As System.EventArgs)
        Dim sb As New StringBuilder
        sb.Append(frmMdi.ConfigByHttp.Item("YahooRaceKekkaURL").ToString)
        sb.Append([date].ToString("yyyy/"))
        sb.Append(String.Format("{0,2:00}/", Integer.Parse(place)))
        sb.Append(String.Format("{0,2:00}/", Integer.Parse(kaiji)))
        sb.Append(String.Format("{0,2:00}/", Integer.Parse(nichiji)))
        sb.Append(String.Format("{0,2:00}/", Integer.Parse(no)))
        sb.Append("result.html")

        Process.Start(sb.ToString)

    End Sub
End Class

Public Class GridMenuItemNiftySeiseki
    Inherits ToolStripMenuItem

    Private [date] As DateTime
    Private place As String
    Private kaiji As String
    Private nichiji As String
    Private no As String

    Public Sub New(seiseki As AppCommon.Seiseki)
        MyBase.Text = "レース結果(Keiba@nifty)"

        Me.date = seiseki.date
        Me.place = seiseki.place
        Me.kaiji = seiseki.kaiji
        Me.nichiji = seiseki.nichiji
        Me.no = seiseki.no
    End Sub

    Public Sub New(denma As AppCommon.Denma)
        MyBase.Text = "レース結果(Keiba@nifty) [毎週月曜更新]"

        Me.date = denma.date
        Me.place = denma.place
        Me.kaiji = denma.kaiji
        Me.nichiji = denma.nichiji
        Me.no = denma.no
    End Sub

    Public Sub New([date] As DateTime, place As String, kaiji As String, nichiji As String, no As String)
        MyBase.Text = "レース結果(Keiba@nifty)"

        Me.date = [date]
        Me.place = place
        Me.kaiji = kaiji
        Me.nichiji = nichiji
        Me.no = no
    End Sub

    ''' <summary>
    ''' Builds the same segments as the previous item but with no separators: "5", "2", "11" and "9"
    ''' give the four-digit year followed by "05021109".
    ''' </summary>
    Protected Overrides Sub OnClick(e As System.EventArgs)
        Dim sb As New StringBuilder
        sb.Append(frmMdi.ConfigByHttp.Item("NiftyRaceKekkaURL").ToString)
        sb.Append([date].ToString("yyyy"))
        sb.Append(String.Format("{0,2:00}", Integer.Parse(place)))
        sb.Append(String.Format("{0,2:00}", Integer.Parse(kaiji)))
        sb.Append(String.Format("{0,2:00}", Integer.Parse(nichiji)))
        sb.Append(String.Format("{0,2:00}", Integer.Parse(no)))

        Process.Start(sb.ToString)

    End Sub
End Class

Public Class GridMenuItemNetKeibaSeiseki
    Inherits ToolStripMenuItem

    Private [date] As DateTime
    Private place As String
    Private kaiji As String
    Private nichiji As String
    Private no As String

    Public Sub New(seiseki As AppCommon.Seiseki)
        MyBase.Text = "レース結果(netkeiba.com)"

        Me.date = seiseki.date
        Me.place = seiseki.place
        Me.kaiji = seiseki.kaiji
        Me.nichiji = seiseki.nichiji
        Me.no = seiseki.no
    End Sub

    Public Sub New(denma As AppCommon.Denma)
        MyBase.Text = "レース結果(netkeiba.com) [毎週月曜更新]"

        Me.date = denma.date
        Me.place = denma.place
        Me.kaiji = denma.kaiji
        Me.nichiji = denma.nichiji
        Me.no = denma.no
    End Sub

    Public Sub New([date] As DateTime, place As String, kaiji As String, nichiji As String, no As String)
        MyBase.Text = "レース結果(netkeiba.com)"

        Me.date = [date]
        Me.place = place
        Me.kaiji = kaiji
        Me.nichiji = nichiji
        Me.no = no
    End Sub

    ''' <summary>
    ''' Uses the same packed form as the previous item, followed by a trailing slash.
    ''' </summary>
    Protected Overrides Sub OnClick(e As System.EventArgs)
        Dim sb As New StringBuilder
        sb.Append(frmMdi.ConfigByHttp.Item("netKeibaRaceKekkaURL").ToString)
        sb.Append([date].ToString("yyyy"))
        sb.Append(String.Format("{0,2:00}", Integer.Parse(place)))
        sb.Append(String.Format("{0,2:00}", Integer.Parse(kaiji)))
        sb.Append(String.Format("{0,2:00}", Integer.Parse(nichiji)))
        sb.Append(String.Format("{0,2:00}", Integer.Parse(no)))
        sb.Append("/")

        Process.Start(sb.ToString)

    End Sub
End Class

Public Class GridMenuItemGoogleSearch
    Inherits ToolStripMenuItem

    Private key As String

    Public Sub New(key As String)
        ' The caption shows the key exactly as given; only the copy placed in the URL is encoded.
        MyBase.Text = "Googleで " & key & " を検索"
        Me.key = key
    End Sub

    Protected Overrides Sub OnClick(e As System.EventArgs)
        Dim sb As New StringBuilder
        sb.Append("https://www.google.co.jp/webhp?hl=ja#hl=ja&q=")
        ' UrlEncode with UTF-8 percent-encodes the key's bytes and turns spaces into "+", so names
        ' with spaces or non-ASCII text arrive intact in the query.
        sb.Append(System.Web.HttpUtility.UrlEncode(key, System.Text.Encoding.GetEncoding("UTF-8")))

        Process.Start(sb.ToString)
    End Sub
End Class
