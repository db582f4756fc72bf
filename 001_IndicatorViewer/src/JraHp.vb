''' <summary>
''' Scrapes pages from the JRA website by following its doAction links, whose parameter is posted as
''' cname to the access page chosen in the constructor, and parses values out of the returned HTML
''' line by line. Callers start with GetMenuPage, then pass each returned page into GetListPage and
''' GetContentsPage, which find the link whose line contains a key built from race identifiers.
''' GetParam and GetPage are shared by all three, and every fetched page goes through AdjustNewLine.
''' GetRealTimeData and GetRealTimeDataKekka turn a page into a string array indexed by number minus
''' one.
''' </summary>
Public Class JraHp

    'メンバー定数
    Private Const TopUrl As String = "http://jra.jp/"

    Public Enum EnumType
        Denma
        Seiseki
    End Enum

    Public Enum EnumRealTimeData
        Odds
        Weight
        Kisyu
        Kekka
    End Enum

    'メンバー変数
    Private accessPath As String

    '=============================================
    'パスを取得
    '=============================================
    Public Sub New(ByVal type As EnumType)
        ' Seiseki selects the accessS page and every other value the accessD page; the same path
        ' is searched for in doAction lines and used as the POST target.
        If type = EnumType.Seiseki Then
            Me.accessPath = "/JRADB/accessS.html"
        Else
            Me.accessPath = "/JRADB/accessD.html"
        End If
    End Sub


    '=============================================
    'メニューを取得
    '=============================================
    Public Function GetMenuPage() As String
        Dim html As String = General.GetHttp(JraHp.TopUrl, "Shift_JIS")

        '改行コードを調整
        html = Me.AdjustNewLine(html)

        ' Only GetPage failures are rewrapped with a page-specific message; errors from the GET or
        ' AdjustNewLine pass through unchanged.
        Try
            Return Me.GetPage(html)
        Catch ex As ApplicationException
            Throw New ApplicationException("メニューページを取得できません", ex)
        End Try
    End Function

    '=============================================
    'リストを取得
    '=============================================
    Public Function GetListPage(html As String, year As String, placeCode As String, kaiji As String, nichiji As String) As String
        ' Parts are joined without separators in the order place, year, kaiji, nichiji, and the
        ' result is matched as a plain substring of the doAction line, so each part must use the
        ' same padding as the page.
        Dim key As String = placeCode & year & kaiji & nichiji
        Try
            Return Me.GetPage(html, key)
        Catch ex As ApplicationException
            Throw New ApplicationException("レース一覧ページを取得できません", ex)
        End Try
    End Function

    '=============================================
    '内容を取得
    '=============================================
    Public Function GetContentsPage(html As String, year As String, placeCode As String, kaiji As String, nichiji As String, raceNo As String) As String
        'キーを作成
        Dim key As String = placeCode & year & kaiji & nichiji & raceNo

        ' Same lookup as GetListPage with raceNo appended to the key.
        Try
            Return Me.GetPage(html, key)
        Catch ex As ApplicationException
            Throw New ApplicationException("内容ページを取得できません", ex)
        End Try
    End Function

    '=============================================
    '対象ページのパラメータを取得
    '=============================================
    Private Function GetParam(html As String, Optional keyStr As String = "") As String

        Dim sr As New IO.StringReader(html)

        'キー文字列を確認
        Dim getFlg As Boolean = False
        Dim param As String = ""
        ' With an empty keyStr the first doAction line qualifies, otherwise the first one that
        ' also contains keyStr.
        Do While (sr.Peek() > -1)
            Dim lineStr As String = sr.ReadLine()
            If lineStr.Contains("doAction") Then
                If keyStr.Equals("") Then
                    getFlg = True
                ElseIf lineStr.Contains(keyStr) Then
                    getFlg = True
                End If
                ' getFlg is never reset, so once a keyed line has matched, a later doAction line
                ' without the key is also accepted if the matched one lacked accessPath.
                If getFlg Then
                    ' The parameter is the text after the first comma following accessPath up to
                    ' the next ')', with single quotes removed;
                    ' doAction('/JRADB/accessD.html','abc') yields abc.
                    Dim iPos As Integer = lineStr.IndexOf(Me.accessPath)
                    If iPos >= 0 Then
                        iPos = lineStr.IndexOf(",", iPos + 1)
                        Dim iEnd As Integer = lineStr.IndexOf(")", iPos + 1)
                        param = lineStr.Substring(iPos + 1, iEnd - iPos - 1).Replace("'", "")
                        Exit Do
                    End If
                End If
            End If
        Loop

        ' An empty result means no line qualified, which GetPage turns into an exception.
        Return param
    End Function

    '=============================================
    '対象ページを取得
    '=============================================
    Private Function GetPage(html As String, Optional keyStr As String = "") As String
        Dim param As String = Me.GetParam(html, keyStr)
        If param.Equals("") Then
            Throw New ApplicationException("対象ページへのパラメータが不明です")
        End If

        'ページを取得
        Dim retHtml As String = General.PostHttp((JraHp.TopUrl & Me.accessPath), "cname=" & param, "Shift_JIS")

        '改行コードを調整
        html = Me.AdjustNewLine(retHtml)

        Return html
    End Function

    '=============================================
    '発売後の情報を取得
    '=============================================
    Public Function GetRealTimeData(html As String, type As EnumRealTimeData) As String()

        ' Results use a separate parser because that page is laid out as a table of rows.
        If type = EnumRealTimeData.Kekka Then
            Return Me.GetRealTimeDataKekka(html)
        End If

        Dim setKey As String = ""

        ' setKey marks the line holding the value; Kisyu uses its own matching below and never
        ' reaches the setKey test.
        If type = EnumRealTimeData.Odds Then
            setKey = "class=""detailCells"""
        ElseIf type = EnumRealTimeData.Weight Then
            setKey = "<font color=""#FF0000""><strong"
        Else
            setKey = ""
        End If

        Dim sr As New IO.StringReader(html)
        Dim data() As String = Nothing
        Dim iNo As Integer
        Do While (sr.Peek() > -1)
            Dim lineStr As String = sr.ReadLine()

            ' Each horse block starts with a class="hNumber" line; the text between its next '>'
            ' and '<' is the number.
            If lineStr.Contains("class=""hNumber""") Then
                Dim iPos As Integer = lineStr.IndexOf("class=""hNumber""")
                iPos = lineStr.IndexOf(">", iPos + "class=""hNumber""".Length)
                If iPos >= 0 Then
                    Dim iEnd As Integer = lineStr.IndexOf("<", iPos + 1)
                    Dim num As Integer
                    Dim text As String = lineStr.Substring(iPos + 1, iEnd - iPos - 1).Trim()
                    If Integer.TryParse(text, num) Then
                        'データ領域を確保
                        iNo = Integer.Parse(text)
                        ' The array is resized to exactly the parsed number, so numbers are
                        ' expected in ascending order: after 1, 2, 3 it has length 3, and a
                        ' smaller number later would shrink it and drop the higher slots.
                        ReDim Preserve data(iNo - 1)
                        data(iNo - 1) = ""

                        'オッズを解析
                        Dim iCount As Integer = 0
                        ' The value is searched for in the following lines; after 51 non-matching
                        ' lines the search stops and the slot stays empty.
                        Do While (sr.Peek() > -1)
                            lineStr = sr.ReadLine()

                            If type = EnumRealTimeData.Kisyu Then
                                ' A line beginning with 4, 5 or 6 and containing kg is taken as
                                ' the weight line; the value sits two lines further on.
                                If (lineStr.StartsWith("4") Or lineStr.StartsWith("5") Or lineStr.StartsWith("6")) And lineStr.Contains("kg") Then
                                    Dim setStr As String = lineStr.Replace("kg<br>", "")
                                    lineStr = sr.ReadLine()
                                    lineStr = sr.ReadLine()
                                    ' If the line starts with a tag the value lies after its first
                                    ' '>', otherwise it runs from the line start up to the first
                                    ' '<'.
                                    If lineStr.StartsWith("<") Then
                                        iPos = lineStr.IndexOf(">")
                                        iEnd = lineStr.IndexOf("<", iPos + 1)
                                    Else
                                        iPos = -1
                                        iEnd = lineStr.IndexOf("<", iPos + 1)
                                    End If
                                    Dim val As String = lineStr.Substring(iPos + 1, iEnd - iPos - 1).Trim()
                                    ' The marks ☆, △ and ▲ and full- and half-width spaces are
                                    ' stripped so only the remaining text is stored.
                                    val = val.Replace("☆", "")
                                    val = val.Replace("△", "")
                                    val = val.Replace("▲", "")
                                    val = val.Replace("　", "")
                                    val = val.Replace(" ", "")
                                    data(iNo - 1) = val
                                    Exit Do
                                End If
                            ElseIf lineStr.Contains(setKey) Then
                                If type = EnumRealTimeData.Odds Then
                                    ' Font tags are removed first so the '>' after the key closes
                                    ' the cell tag itself: <td class="detailCells"><font
                                    ' color="red">3.5</font></td> becomes <td
                                    ' class="detailCells">3.5</td> and yields 3.5.
                                    lineStr = System.Text.RegularExpressions.Regex.Replace(lineStr, "<font.*?>", "")
                                    lineStr = System.Text.RegularExpressions.Regex.Replace(lineStr, "</font>", "")
                                End If
                                iPos = lineStr.IndexOf(setKey)
                                iPos = lineStr.IndexOf(">", iPos + setKey.Length)
                                ' With no '>' after the key the search for this number ends,
                                ' leaving its slot empty.
                                If iPos < 0 Then
                                    Exit Do
                                End If
                                iEnd = lineStr.IndexOf("<", iPos + 1)
                                Dim val As String = lineStr.Substring(iPos + 1, iEnd - iPos - 1).Trim()
                                data(iNo - 1) = val
                                Exit Do
                            End If
                            iCount += 1
                            If iCount > 50 Then Exit Do
                        Loop
                    Else
                        ' A non-numeric number cell still reserves a slot by appending an empty
                        ' entry; iNo is left unchanged.
                        If data Is Nothing Then
                            ReDim Preserve data(0)
                        Else
                            ReDim Preserve data(data.Length)
                        End If
                        data(data.Length - 1) = ""
                    End If
                End If
            End If

        Loop

        ' Nothing is returned when the page has no number cells.
        Return data
    End Function

    '=============================================
    '発売後の着順を取得
    '=============================================
    Private Function GetRealTimeDataKekka(html As String) As String()
        Dim sr As New IO.StringReader(html)
        Dim data() As String = Nothing
        ' Skips to the 着順 heading; if it is missing this loop consumes everything and Nothing is
        ' returned.
        Do While (sr.Peek() > -1)
            Dim lineStr As String = sr.ReadLine()
            If lineStr.Contains("<strong>着順</strong>") Then
                Exit Do
            End If
        Loop

        ' Rows are read until the table closes; each row's first cell is parsed as the index and
        ' the cell two lines later is the stored value.
        Do While (sr.Peek() > -1)
            Dim lineStr As String = sr.ReadLine()
            If lineStr.Contains("</table>") Then
                Exit Do
            End If

            If lineStr.Contains("<tr") Then
                lineStr = sr.ReadLine()
                Dim iPos As Integer = lineStr.IndexOf(">")
                If iPos >= 0 Then
                    Dim iEnd As Integer = lineStr.IndexOf("<", iPos + 1)
                    Dim num As Integer
                    Dim text As String = lineStr.Substring(iPos + 1, iEnd - iPos - 1).Trim()
                    ' Rows whose first cell is not an integer are skipped without adding a slot,
                    ' unlike GetRealTimeData; resizing follows the same rule, so the array length
                    ' equals the last parsed number.
                    If Integer.TryParse(text, num) Then
                        Dim iNo As Integer = Integer.Parse(text)
                        ReDim Preserve data(iNo - 1)
                        data(iNo - 1) = ""

                        lineStr = sr.ReadLine()
                        lineStr = sr.ReadLine()

                        iPos = lineStr.IndexOf(">")
                        If iPos >= 0 Then
                            iEnd = lineStr.IndexOf("<", iPos + 1)
                            Dim val As String = lineStr.Substring(iPos + 1, iEnd - iPos - 1).Trim()
                            data(iNo - 1) = val
                        End If
                    End If
                End If
            End If
        Loop
        Return data
    End Function

    '=============================================
    '改行コードを調整
    '=============================================
    Public Function AdjustNewLine(src As String) As String
        ' LF becomes CRLF, then the CR CR LF produced from an existing CRLF collapses back: a CRLF
        ' b LF c turns into a CR CR LF b CRLF c and then a CRLF b CRLF c. A lone CR is left
        ' unchanged.
        Dim des As String = src.Replace(Chr(10), Chr(13) & Chr(10))
        des = des.Replace(Chr(13) & Chr(13) & Chr(10), Chr(13) & Chr(10))
        Return des
    End Function

End Class
