Imports System.Web

Public Class KGeneral
    '***********************************************************************************************************
    '　機能： 芝ダ区分を返す
    '　引数： 芝ダ区分コード
    '　戻値： 芝ダ区分
    '***********************************************************************************************************
    Public Shared Function GetKind(ByVal pCode As String) As String
        ' Maps a turf/dirt code to a one-character label by comparing it with the shared
        ' KConstants values. Any other code, including Nothing or an empty string, gets the
        ' question-mark placeholder, so callers always receive printable text.
        Select Case pCode
            Case KConstants.conKindT
                Return "芝"
            Case KConstants.conKindD
                Return "ダ"
            Case Else
                Return "？"
        End Select
    End Function
    '***********************************************************************************************************
    '　機能： 対象名を返す
    '　引数： 対象コード
    '　戻値： 対象名
    '***********************************************************************************************************
    Public Shared Function GetTarget(ByVal pCode As String) As String
        ' Compares pCode with the age-condition constants first and then with the literal codes
        ' "18" and "19". Those two literal codes give the same labels as the conTargetOver3 and
        ' conTargetOver4 cases. Select Case takes the first arm that matches, so if a constant
        ' itself held "18" or "19", its constant arm would win. Every label and the fallback are
        ' three full-width characters wide.
        Select Case pCode
            Case KConstants.conTarget2
                Return "２　歳"
            Case KConstants.conTarget3
                Return "３　歳"
            Case KConstants.conTargetOver3
                Return "３歳上"
            Case KConstants.conTargetOver4
                Return "４歳上"
            Case "18"
                Return "３歳上"
            Case "19"
                Return "４歳上"
            Case Else
                Return "？？？"
        End Select
    End Function
    '***********************************************************************************************************
    '　機能： 対象名を返す
    '　引数： 対象コード
    '　戻値： 対象名
    '***********************************************************************************************************
    Public Shared Function GetTargetShort(ByVal pCode As String) As String
        ' Accepts exactly the same codes as GetTarget, including the literal "18" and "19", but
        ' returns two-character labels. An unknown code gets a two-character placeholder. If a
        ' code is added to one method, add it to the other as well, or the long and short forms
        ' will disagree.
        Select Case pCode
            Case KConstants.conTarget2
                Return "２歳"
            Case KConstants.conTarget3
                Return "３歳"
            Case KConstants.conTargetOver3
                Return "３上"
            Case KConstants.conTargetOver4
                Return "４上"
            Case "18"
                Return "３上"
            Case "19"
                Return "４上"
            Case Else
                Return "？？"
        End Select
    End Function
    '***********************************************************************************************************
    '　機能： クラス名を返す
    '　引数： クラスコード
    '　戻値： クラス名
    '***********************************************************************************************************
    Public Shared Function GetClass(ByVal pCode As String) As String
        ' Returns a class label of fixed display width; the open and 500 labels carry a space for
        ' padding. conClass900 and conClass1000 produce the same label, so the text alone does not
        ' show which of the two codes was passed.
        Select Case pCode
            Case KConstants.conClassOpen
                Return "ｵｰﾌﾟﾝ "
            Case KConstants.conClass1600
                Return "1600万"
            Case KConstants.conClass900
                Return "1000万"
            Case KConstants.conClass1000
                Return "1000万"
            Case KConstants.conClass500
                Return " 500万"
            Case KConstants.conClassShinba
                Return "新馬　"
            Case KConstants.conClassMissyuso
                Return "未出走"
            Case KConstants.conClassMisyori
                Return "未勝利"
            Case Else
                Return "？？？"
        End Select
    End Function
    '***********************************************************************************************************
    '　機能： クラス名を返す
    '　引数： クラスコード, グレードコード
    '　戻値： クラス名
    '***********************************************************************************************************
    Public Shared Function GetClassShort(ByVal pCode As String, ByVal pGrade As String) As String
        Dim buf As String
        ' Starts with the placeholder, so buf always holds something to return even when no arm
        ' below assigns it.
        buf = "？"
        ' The grade takes precedence over the class code. A G1, G2 or G3 grade returns "G1", "G2"
        ' or "G3" whatever pCode is: an open-class code with the G2 grade gives "G2", not "OP".
        ' Only when the grade is none of the three does pCode decide the result. Or evaluates both
        ' sides, which is harmless here because each side is a plain string comparison.
        If pGrade = KConstants.conGradeG1 Or pGrade = KConstants.conGradeG2 Or pGrade = KConstants.conGradeG3 Then
            Select Case pGrade
                Case KConstants.conGradeG1
                    buf = "G1"
                Case KConstants.conGradeG2
                    buf = "G2"
                Case KConstants.conGradeG3
                    buf = "G3"
            End Select
        Else
            ' Single-character class abbreviations. Several codes share a character:
            ' conClassShinba and conClassMissyuso both give "新", and conClass1000 and conClass900
            ' both give "千".
            Select Case pCode
                Case KConstants.conClassOpen
                    buf = "OP"
                Case KConstants.conClass1600
                    buf = "準"
                Case KConstants.conClass1000
                    buf = "千"
                Case KConstants.conClass900
                    buf = "千"
                Case KConstants.conClass500
                    buf = "五"
                Case KConstants.conClassShinba
                    buf = "新"
                Case KConstants.conClassMissyuso
                    buf = "新"
                Case KConstants.conClassMisyori
                    buf = "未"
                Case Else
                    buf = "？"
            End Select
        End If
        Return (buf)
    End Function
    '***********************************************************************************************************
    '　機能： グレード名を返す：日本語
    '　引数： グレードコード
    '　戻値： グレード名
    '***********************************************************************************************************
    Public Shared Function GetGrade(ByVal pGrade As String) As String
        ' Japanese grade labels, each two full-width characters wide. A code outside the five
        ' known grades returns two full-width spaces, a blank of the same width, rather than a
        ' question mark.
        Select Case pGrade
            Case KConstants.conGradeG1
                Return "ＧⅠ"
            Case KConstants.conGradeG2
                Return "ＧⅡ"
            Case KConstants.conGradeG3
                Return "ＧⅢ"
            Case KConstants.conGradeNotG
                Return "Ｇ無"
            Case KConstants.conGradeTokubetsu
                Return "特別"
            Case Else
                Return "　　"
        End Select
    End Function
    '***********************************************************************************************************
    '　機能： グレード名を返す：英語
    '　引数： グレードコード
    '　戻値： グレード名
    '***********************************************************************************************************
    Public Shared Function GetGradeShort(ByVal pGrade As String) As String
        ' Only G1 to G3 produce text. Every other grade, including the non-graded and special
        ' codes that GetGrade does name, returns two half-width spaces. Non-graded races therefore
        ' print as a blank of the same width.
        Select Case pGrade
            Case KConstants.conGradeG1
                Return "G1"
            Case KConstants.conGradeG2
                Return "G2"
            Case KConstants.conGradeG3
                Return "G3"
            Case Else
                Return "  "
        End Select
    End Function
    '***********************************************************************************************************
    '　機能： 馬場状態名を返す
    '　引数： 馬場状態コード
    '　戻値： 馬場状態名
    '***********************************************************************************************************
    Public Shared Function GetCond(ByVal pCode As String) As String
        ' Track-condition labels are padded to two full-width characters, so the one-character
        ' names take up the same width as the two-character ones.
        Select Case pCode
            Case KConstants.conBabaRyo
                Return "良　"
            Case KConstants.conBabaYayaOmo
                Return "稍重"
            Case KConstants.conBabaOmo
                Return "重　"
            Case KConstants.conBabaFuryo
                Return "不良"
            Case Else
                Return "？？"
        End Select
    End Function
    '***********************************************************************************************************
    '　機能： 馬場状態マークを返す
    '　引数： 馬場状態コード
    '　戻値： 馬場状態マーク
    '***********************************************************************************************************
    Public Shared Function GetCondMark(ByVal pCode As String) As String
        ' Handles the same four condition codes as GetCond, in the same order, and returns one
        ' symbol per code. The two methods must be changed together to stay consistent.
        Select Case pCode
            Case KConstants.conBabaRyo
                Return "○"
            Case KConstants.conBabaYayaOmo
                Return "□"
            Case KConstants.conBabaOmo
                Return "●"
            Case KConstants.conBabaFuryo
                Return "■"
            Case Else
                Return "？"
        End Select
    End Function
    '***********************************************************************************************************
    '　機能： 天気を返す
    '　引数： 天気コード
    '　戻値： 天気
    '***********************************************************************************************************
    Public Shared Function GetWeather(ByVal pCode As String) As String
        ' Weather codes are the literal strings "1" to "6" rather than shared constants. Matching
        ' is exact string equality, so values such as "01" or " 1" fall to the placeholder.
        Select Case pCode
            Case "1"
                Return "晴"
            Case "2"
                Return "曇"
            Case "3"
                Return "雨"
            Case "4"
                Return "小雨"
            Case "5"
                Return "雪"
            Case "6"
                Return "小雪"
            Case Else
                Return "？"
        End Select
    End Function
    '***********************************************************************************************************
    '　機能： 接頭表示を返す
    '　引数： 血統登録番号
    '　戻値： 接頭表示
    '***********************************************************************************************************
    Public Shared Function GetSymbol(ByVal pCode As String) As String
        ' Tests the registration number position by position with Mid, which is 1-based and
        ' returns an empty string when the position is past the end. A too-short code therefore
        ' fails every test and gets the full-width blank at the end. The second-character test
        ' runs first, so "2" in position two wins over any first letter: "A2…" returns 牝, not 混.
        If Mid(pCode, 2, 1) = "2" Then
            Return "牝"
        ElseIf Mid(pCode, 1, 1) = "A" Then
            Return "混"
        ElseIf Mid(pCode, 1, 1) = "B" Then
            Return "父"
        ElseIf Mid(pCode, 1, 1) >= "C" And Mid(pCode, 1, 1) <= "L" Then
            Return "抽"
        ElseIf Mid(pCode, 1, 1) = "M" Then
            Return "九"
        ElseIf Mid(pCode, 1, 1) = "N" Then
            Return "国"
        End If
        ' Reached only when no rule matched. The full-width space keeps the symbol one character
        ' wide.
        Return "　"
    End Function
    '***********************************************************************************************************
    '　機能： 競争条件を返す
    '　引数： 競争条件コード
    '　戻値： 競争条件
    '***********************************************************************************************************
    Public Shared Function GetKindHandi(ByVal pCode As String) As String
        ' Handicap-condition labels taken from the KConstants codes; any other code gives two
        ' question marks.
        Select Case pCode
            Case KConstants.conKindHandiHandi
                Return "ﾊﾝﾃﾞ"
            Case KConstants.conKindHandiBettei
                Return "別定"
            Case KConstants.conKindHandiBarei
                Return "馬齢"
            Case KConstants.conKindHandiTeiryo
                Return "定量"
            Case Else
                Return "？？"
        End Select
    End Function
    '***********************************************************************************************************
    '　機能： 性別を返す
    '　引数： 性別コード
    '　戻値： 性別
    '***********************************************************************************************************
    Public Shared Function GetSex(ByVal pCode As String) As String
        ' Sex codes are the literal strings "1" to "3". GetSexShort accepts the same three codes,
        ' so a new code needs an arm in both methods.
        Select Case pCode
            Case "1"
                Return "牡馬"
            Case "2"
                Return "牝馬"
            Case "3"
                Return "ｾﾝ馬"
            Case Else
                Return "？？"
        End Select
    End Function
    '***********************************************************************************************************
    '　機能： 性別を返す
    '　引数： 性別コード
    '　戻値： 性別
    '***********************************************************************************************************
    Public Shared Function GetSexShort(ByVal pCode As String) As String
        Select Case pCode
            Case "1"
                Return "牡"
            Case "2"
                Return "牝"
            Case "3"
                Return "ｾﾝ"
            Case Else
                Return "？"
        End Select
    End Function
    '***********************************************************************************************************
    '　機能： 競馬場の名前を返す
    '　引数： 競馬場のコード
    '　戻値： 競馬場の名前
    '***********************************************************************************************************
    Public Shared Function GetPlace(ByVal pCode As String) As String
        ' Two-character names for three groups of place codes: "01" to "10", "30" to "61", and
        ' codes that begin with a letter, "A0" to "H2". Matching is exact, so "5" does not match
        ' "05". Codes "58" to "61" return the same names as "01", "02", "04" and "07".
        Select Case pCode
            Case "01"
                Return "札幌"
            Case "02"
                Return "函館"
            Case "03"
                Return "福島"
            Case "04"
                Return "新潟"
            Case "05"
                Return "東京"
            Case "06"
                Return "中山"
            Case "07"
                Return "中京"
            Case "08"
                Return "京都"
            Case "09"
                Return "阪神"
            Case "10"
                Return "小倉"
            Case "30"
                Return "門別"
            Case "31"
                Return "北見"
            Case "32"
                Return "岩見"
            Case "33"
                Return "帯広"
            Case "34"
                Return "旭川"
            Case "35"
                Return "盛岡"
            Case "36"
                Return "水沢"
            Case "37"
                Return "上山"
            Case "38"
                Return "三条"
            Case "39"
                Return "足利"
            Case "40"
                Return "宇都"
            Case "41"
                Return "高崎"
            Case "42"
                Return "浦和"
            Case "43"
                Return "船橋"
            Case "44"
                Return "大井"
            Case "45"
                Return "川崎"
            Case "46"
                Return "金沢"
            Case "47"
                Return "笠松"
            Case "48"
                Return "名古"
            Case "50"
                Return "園田"
            Case "51"
                Return "姫路"
            Case "52"
                Return "益田"
            Case "53"
                Return "福山"
            Case "54"
                Return "高知"
            Case "55"
                Return "佐賀"
            Case "56"
                Return "荒尾"
            Case "57"
                Return "中津"
            Case "58"
                Return "札幌"
            Case "59"
                Return "函館"
            Case "60"
                Return "新潟"
            Case "61"
                Return "中京"
            Case "A0"
                Return "外国"
            Case "A2"
                Return "日本"
            Case "A4"
                Return "米国"
            Case "A6"
                Return "英国"
            Case "A8"
                Return "仏国"
            Case "B0"
                Return "印国"
            Case "B2"
                Return "愛国"
            Case "B4"
                Return "新国"
            Case "B6"
                Return "豪国"
            Case "B8"
                Return "加国"
            Case "C0"
                Return "伊国"
            Case "C2"
                Return "独国"
            Case "C5"
                Return "オマ"
            Case "C6"
                Return "イラ"
            Case "C7"
                Return "アラ"
            Case "C8"
                Return "シリ"
            Case "D0"
                Return "瑞国"
            Case "D2"
                Return "洪国"
            Case "D4"
                Return "葡国"
            Case "D6"
                Return "露国"
            Case "D8"
                Return "宇国"
            Case "E0"
                Return "ペル"
            Case "E2"
                Return "亜国"
            Case "E4"
                Return "伯国"
            Case "E6"
                Return "白国"
            Case "E8"
                Return "土国"
            Case "F0"
                Return "韓国"
            Case "F1"
                Return "中国"
            Case "F2"
                Return "チリ"
            Case "F8"
                Return "巴国"
            Case "G0"
                Return "香港"
            Case "G2"
                Return "西国"
            Case "H0"
                Return "西独"
            Case "H2"
                Return "南阿"
            Case Else
                Return "？？"
        End Select
    End Function
    '***********************************************************************************************************
    '　機能： 競馬場の名前を返す
    '　引数： 競馬場のコード
    '　戻値： 競馬場の名前
    '***********************************************************************************************************
    Public Shared Function GetPlaceShort(ByVal pCode As String) As String
        ' "01" to "10" each get their own mark, and every other code is sorted into one of two
        ' buckets by string comparison. The range arm matches any value that sorts between "30"
        ' and "99": "45" gives 地. "A4" sorts after "99" and "11" sorts before "30", so both fall
        ' to the Else arm and give 外.
        Select Case pCode
            Case "01"
                Return "札"
            Case "02"
                Return "函"
            Case "03"
                Return "福"
            Case "04"
                Return "新"
            Case "05"
                Return "東"
            Case "06"
                Return "中"
            Case "07"
                Return "名"
            Case "08"
                Return "京"
            Case "09"
                Return "阪"
            Case "10"
                Return "小"
            Case "30" To "99"
                Return "地"
            Case Else
                Return "外"
        End Select
    End Function
    '***********************************************************************************************************
    '　機能： コースを示す文字列を返す
    '　引数： コースコード
    '　戻値： コースを示す文字列
    '***********************************************************************************************************
    Public Shared Function GetTrack(ByVal pCode As String) As String
        ' Course codes mapped to descriptive strings. Unlike the other lookups there is no Case
        ' Else, so an unknown code leaves the Select and reaches the empty-string return below.
        Select Case pCode
            Case "11"
                Return "芝左"
            Case "12"
                Return "芝左外"
            Case "13"
                Return "芝左内->外"
            Case "14"
                Return "芝左外->内"
            Case "15"
                Return "芝左内２周"
            Case "16"
                Return "芝左外２周"
            Case "17"
                Return "芝右"
            Case "18"
                Return "芝右外"
            Case "19"
                Return "芝右内->外"
            Case "20"
                Return "芝右外->内"
            Case "21"
                Return "芝右内２周"
            Case "22"
                Return "芝右外２周"
            Case "23"
                Return "ダ左"
            Case "24"
                Return "ダ右"
            Case "51"
                Return "芝襷"
            Case "52"
                Return "芝->ダ"
            Case "53"
                Return "芝左"
            Case "54"
                Return "芝"
            Case "55"
                Return "芝外"
            Case "56"
                Return "芝外->内"
            Case "57"
                Return "芝内->外"
            Case "58"
                Return "芝内２周"
            Case "59"
                Return "芝外２周"
        End Select
        ' An empty string here means the course code was not mapped; callers get no text rather
        ' than a question mark.
        Return ""
    End Function
    '***********************************************************************************************************
    '　機能： JRAレースビューのtsusanがついているURLを返す
    '　引数:  レース日、競馬場コード、レース番号、回次、日次
    '　戻値：　URL
    '***********************************************************************************************************
    Public Shared Function GetJraRvTsusanSyu(ByVal raceDate As DateTime, ByVal place As String, ByVal raceNo As String, _
                                            ByVal kaiji As String, ByVal nichiji As String) As String
        Dim strJraUrl As String
        Dim file As String
        Dim sr As IO.StringReader
        Dim buf As String
        Dim checktext As String
        Dim jraviewerKaisaiCode As String
        Dim hit As Boolean
        Dim result As String
        Dim rvDateS, rvDateE As DateTime

        '開催年月日から処理対象ページの見当をつける
        If Now.Month >= 7 Then
            rvDateS = DateTime.Parse(Now.Year.ToString() + "/7/1")
            rvDateE = DateTime.Parse(Now.Year.ToString() + "/12/31")
        Else
            rvDateS = DateTime.Parse(Now.Year.ToString + "/1/1")
            rvDateE = DateTime.Parse(Now.Year.ToString + "/6/30")
        End If
        strJraUrl = "http://prc.jp/jraracingviewer/contents/"
        If raceDate >= rvDateS And raceDate <= rvDateE Then
            strJraUrl = strJraUrl & "top.html"
        Else
            ' The archive page name is the two-digit year followed by 1 for the first half or 2
            ' for the second. A race on 2013-09-15 looked up in a later half-year gives
            ' "132.html". Substring(2, 2) needs a four-digit year.
            strJraUrl = strJraUrl & raceDate.Year.ToString.Substring(2, 2)
            If raceDate.Month >= 7 Then
                strJraUrl = strJraUrl & "2"
            Else
                strJraUrl = strJraUrl & "1"
            End If
            strJraUrl = strJraUrl & ".html"
        End If

        '指定された日付・競馬場コード、回次、日次のページを取得
        buf = General.GetHttp(strJraUrl, "Shift_JIS")
        sr = New IO.StringReader(buf)
        hit = False
        result = ""

        jraviewerKaisaiCode = ""
        '対象の開催ページを作る
        jraviewerKaisaiCode = raceDate.Year.ToString.Substring(2, 2) 'X2: 年次
        '競馬場コード
        If place.Equals("10") Then
            jraviewerKaisaiCode = jraviewerKaisaiCode & "a"
        Else
            ' Integer.Parse throws FormatException on a non-numeric value. Apart from place "10"
            ' and nichiji "10" to "15", which skip the parse, place, kaiji and nichiji must be
            ' numeric strings.
            jraviewerKaisaiCode = jraviewerKaisaiCode & Integer.Parse(place).ToString 'X2: 場所
        End If
        jraviewerKaisaiCode = jraviewerKaisaiCode & Integer.Parse(kaiji).ToString  'X2: 回数
        If nichiji.Equals("10") Then
            jraviewerKaisaiCode = jraviewerKaisaiCode & "a"
        ElseIf nichiji.Equals("11") Then
            jraviewerKaisaiCode = jraviewerKaisaiCode & "b"
        ElseIf nichiji.Equals("12") Then
            jraviewerKaisaiCode = jraviewerKaisaiCode & "c"
        ElseIf nichiji.Equals("13") Then
            jraviewerKaisaiCode = jraviewerKaisaiCode & "d"
        ElseIf nichiji.Equals("14") Then
            jraviewerKaisaiCode = jraviewerKaisaiCode & "e"
        ElseIf nichiji.Equals("15") Then
            jraviewerKaisaiCode = jraviewerKaisaiCode & "f"
        Else
            jraviewerKaisaiCode = jraviewerKaisaiCode & Integer.Parse(nichiji).ToString 'X2.html
        End If
        jraviewerKaisaiCode = jraviewerKaisaiCode & ".html"
        'JRAレーシングビュアーの当該日・場所・日程のアドレスを取得
        Do Until sr.Peek() = -1 '読み込めるデータがなくなるまで繰り返す.
            file = sr.ReadLine() 'テキストを一行ずつ読み込む.
            If file.Contains("onClick=" & Chr(34) & "MM_openBrWindow") Then
                '当該日・競馬場・日程のページ開始かチェック
                If file.Contains(jraviewerKaisaiCode) Then
                    hit = True
                End If
                If hit Then
                    checktext = "onClick=" & Chr(34) & "MM_openBrWindow"
                    ' The search for "/" starts one character into the marker, which contains no
                    ' slash, so it finds the first slash after the marker. The result is the text
                    ' between that slash and the next one. A handler holding "../seg/page.html"
                    ' yields "seg".
                    Dim chkindex As Integer = file.IndexOf(checktext)
                    chkindex = chkindex + 1
                    chkindex = file.IndexOf("/", chkindex)
                    If chkindex >= 0 Then
                        Dim chkindex2 As Integer = file.IndexOf("/", chkindex + 1)
                        result = file.Substring(chkindex + 1, (chkindex2 - chkindex - 1))
                        ' The loop stops at the first segment extracted; any later matching lines
                        ' are ignored.
                        Exit Do
                    End If
                End If
            End If
        Loop
        ' An empty result means no handler line matched, or a matched line had no slash after the
        ' marker. This is raised as an ApplicationException rather than returned.
        If result.Equals("") Then
            Throw New ApplicationException("JRAレーシングビューワーのサイトからURLが取得出来ません")
        End If
        Return result
    End Function
    '***********************************************************************************************************
    '　機能： 指定ホストのexecuteQueryでSQLを実行し、結果を返す
    '　引数： SQL、ホスト
    '　戻値： 実行結果
    '***********************************************************************************************************
    Public Shared Function KeibaYosoDExecuteQuery(ByVal sql As String, ByVal host As String) As DataTable
        Dim strUrl As String
        ' The host is inserted into the URL as given, so it may include a port.
        strUrl = "http://" + host + "/mnt/executeQuery.php"

        Dim dt As New DataTable

        Dim strPostData As String
        ' The SQL is sent as a form body "sql=…", URL-encoded as UTF-8. The query string asks the
        ' endpoint to read and write UTF-8, which matches the "UTF-8" passed to PostHttp for
        ' decoding the reply.
        strPostData = "sql=" & System.Web.HttpUtility.UrlEncode(sql, System.Text.Encoding.GetEncoding("UTF-8"))
        Dim rto As String
        rto = ""
        Try
            ' Any exception from the post is wrapped in an ApplicationException, with the original
            ' kept as InnerException.
            rto = General.PostHttp(strUrl & "?inencode=UTF-8&outencode=UTF-8", strPostData, "UTF-8")
        Catch exp As Exception
            Throw New ApplicationException("クエリ実行エラー", exp)
        End Try

        ' A blank or whitespace-only reply counts as a failure.
        If rto.Trim = "" Then
            Throw New ApplicationException("クエリ実行結果がNULLです")
        End If

        ' The reply is split on Chr(1) into records. The first record is a status that must be
        ' "[OK]". The second holds the column names separated by Chr(2). Each later record is one
        ' row whose fields are also separated by Chr(2). For example, "[OK]" Chr(1) "id" Chr(2)
        ' "name" Chr(1) "1" Chr(2) "x" produces columns id and name with one row.
        Dim spp As String() = rto.Split(Chr(&H1))
        ' With fewer than two records there is no header line. The text of the first record is
        ' appended to the error message so the reply can be seen.
        If spp.Length < 2 Then
            Dim errmsg As String
            errmsg = "クエリ実行結果が異常です"
            If spp.Length >= 1 Then
                errmsg = errmsg & "  " & spp(0)
            End If
            Throw New ApplicationException(errmsg)
        End If
        ' Any status other than exactly "[OK]" fails, and the received status text is included in
        ' the message.
        If spp(0) <> "[OK]" Then
            Throw New ApplicationException("クエリ実行に失敗しました " & spp(0))
        End If
        Dim sppb As String() = spp(1).Split(Chr(&H2))
        Dim i As Integer
        Dim RowNum As Integer
        RowNum = spp.Length - 2

        ' Columns are added by name with the default String type, so every value in the returned
        ' table is text. DataColumnCollection.Add throws DuplicateNameException if the header
        ' repeats a name.
        For i = 0 To sppb.Length - 1
            dt.Columns.Add(sppb(i))
        Next

        Dim dr As DataRow
        Dim spl As String()
        Dim j As Integer

        ' Rows start at record index 2. A reply with only a status and a header returns an empty
        ' table that still has its columns.
        For i = 2 To spp.Length - 1
            dr = dt.NewRow
            spl = spp(i).Split(Chr(&H2))
            ' Every row must have exactly as many fields as the header. A single mismatch throws,
            ' and no partial table is returned.
            If spl.Length <> sppb.Length Then
                Throw New ApplicationException("データ内容が不正です")
            End If
            For j = 0 To spl.Length - 1
                dr(j) = spl(j)
            Next
            dt.Rows.Add(dr)
        Next

        Return dt
    End Function
End Class
