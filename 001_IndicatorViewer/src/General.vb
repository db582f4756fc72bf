Imports System.Web
Imports System.Runtime.InteropServices
Imports System.IO
Imports System.Security
Imports System.Security.Cryptography
Imports Microsoft.Win32
Imports System.Runtime.InteropServices.Marshal
Imports System.Reflection.Assembly
Imports System.Reflection.AssemblyName

''' <summary>
''' Every method in this class is Shared, so callers use it through the class name without creating
''' an instance.
''' </summary>
Public Class General

    ''' <summary>
    ''' Public P/Invoke wrapper for the Win32 call that writes one key's value into a section of an
    ''' INI-style profile file; per that API a zero result means failure.
    ''' </summary>
    <DllImport("KERNEL32.DLL", EntryPoint:="WritePrivateProfileString")> _
    Public Shared Function WritePrivateProfileString(ByVal lpAppName As String, ByVal lpKeyName As String, ByVal lpString As String, ByVal lpFileName As String) As Integer
    End Function

    ''' <summary>
    ''' Reads a profile value into the caller's StringBuilder, returning lpDefault when the key is
    ''' absent; nSize is the buffer size in characters, so the StringBuilder needs at least that
    ''' capacity.
    ''' </summary>
    <DllImport("KERNEL32.DLL", EntryPoint:="GetPrivateProfileString", CharSet:=CharSet.Auto)> _
    Public Shared Function GetPrivateProfileString(ByVal lpAppName As String, ByVal lpKeyName As String, ByVal lpDefault As String, ByVal lpReturnedString As System.Text.StringBuilder, ByVal nSize As Integer, ByVal lpFileName As String) As Integer
    End Function

    ''' <summary>
    ''' IsExistsLha uses this as a presence probe: if the unlha32 library cannot be loaded, the call
    ''' throws, and that exception is what signals that the library is missing.
    ''' </summary>
    <DllImport("unlha32", EntryPoint:="UnlhaGetVersion")> _
    Private Shared Function UnlhaGetVersion() As UShort
    End Function

    ''' <summary>
    ''' Runs an archiver command line. LhaExtractArchive passes a null output buffer with size 0, so
    ''' no text output is collected, and it treats any nonzero result as failure.
    ''' </summary>
    <DllImport("unlha32", EntryPoint:="Unlha")> _
    Private Shared Function Unlha(ByVal hwnd As Integer, ByVal szCmdLine As String, ByVal szOutput As String, ByVal dwSize As Integer) As Integer
    End Function

    Public Sub New()
    End Sub

    ''' <summary>
    ''' Downloads the whole body as bytes and decodes it with the named encoding, so the caller
    ''' chooses the charset instead of relying on WebClient's detection; an unknown encoding name
    ''' makes GetEncoding throw after the download.
    ''' </summary>
    Public Shared Function GetHttp(ByVal url As String, ByVal encoding As String) As String
        Dim wc As New System.Net.WebClient()
        Dim data As Byte() = wc.DownloadData(url)
        Dim enc As System.Text.Encoding = System.Text.Encoding.GetEncoding(encoding)
        Dim html As String = enc.GetString(data)
        Return html
    End Function

    ''' <summary>
    ''' Sends postData as a form-urlencoded POST and returns the response body decoded with the
    ''' given encoding; postData is converted to ASCII bytes, so it must already be URL-encoded, and
    ''' any non-ASCII character becomes '?'.
    ''' </summary>
    Public Shared Function PostHttp(ByVal url As String, ByVal postData As String, ByVal encoding As String) As String

        Dim wc As New System.Net.WebClient()

        'POST後のページの文字エンコーディングを指定
        Dim enc As System.Text.Encoding = System.Text.Encoding.GetEncoding(encoding)

        '送信するデータ
        'データはkey=value&key2=value2の形式で指定する
        Dim sendData As Byte() = _
            System.Text.Encoding.ASCII.GetBytes(postData)

        'WebRequestオブジェクトの作成
        'POST送信する場合、Method、ContentType、ContentLengthの
        'プロパティを変更する必要がある
        Dim req As System.Net.WebRequest = _
            System.Net.WebRequest.Create(url)
        req.Method = "POST"
        req.ContentType = "application/x-www-form-urlencoded"
        ' ContentLength is taken from the encoded byte count, which is exactly the number of bytes
        ' written to the request stream next.
        req.ContentLength = sendData.Length

        'データをPOST送信するためのStreamを取得
        Dim reqStream As System.IO.Stream = req.GetRequestStream()
        '送信するデータを書き込む
        reqStream.Write(sendData, 0, sendData.Length)
        ' Closing the request stream completes the body before GetResponse sends the request and
        ' waits for the reply.
        reqStream.Close()

        'サーバーからの応答を受信するためのWebResponseを取得
        '応答を閉じて接続を返す(閉じないと同じホストへの3回目の要求が待ち続ける)
        Using res As System.Net.WebResponse = req.GetResponse()
        '応答データを受信するためのStreamを取得
        Dim resStream As System.IO.Stream = res.GetResponseStream()

        'テキストで返されてくる場合
        '受信して表示
        Using sr As New System.IO.StreamReader(resStream, enc)
        ' ReadToEnd collects the entire body; on return both Using blocks dispose the reader and
        ' the response, which releases the connection as the note above requires.
        Dim html As String = sr.ReadToEnd()

        Return html
        End Using
        End Using

    End Function

    ''' <summary>
    ''' COM解放
    ''' </summary>
    ''' <param name="comObj"></param>
    ''' <remarks></remarks>
    Public Shared Sub ReleaseCom(ByRef comObj As Object)
        ' ReleaseComObject is called repeatedly until the wrapper's count reaches 0, so every
        ' reference held through this wrapper is dropped, not just one; the Finally clears the
        ' caller's variable through ByRef even on the early exits or if a release throws.
        Try
            'nullの場合は処理終了
            If (IsNothing(comObj)) Then
                Exit Sub
            End If
            'com以外の場合は処理終了
            If (Not IsComObject(comObj)) Then
                ' Exit Sub inside Try still runs the Finally, so a non-COM object is left
                ' untouched but the caller's reference is still set to Nothing.
                Exit Sub
            End If
            'COMオブジェクト参照カウンタの戻り値が0になるまでデクリメント
            Do While (0 < ReleaseComObject(comObj))
                'COMオブジェクトの参照をクリアするだけ
            Loop
        Finally
            'comオブジェクトに明示的にnullをセット
            comObj = Nothing
        End Try
    End Sub


    ''' <summary>
    ''' エラー情報の表示とログ出力
    ''' </summary>
    ''' <param name="ex">表示するエラー情報を持つExceptionオブジェクト</param>
    ''' <param name="asm">例外が発生したアセンブリ</param>
    ''' <param name="isShowMsg">Trueの時、MessageBoxでエラー内容を表示する</param>
    ''' <param name="isOutputLog">Trueの時、ログファイルを出力する</param>
    ''' <param name="logFilePath">ログファイルの出力フォルダ</param>
    ''' <param name="logFileName">ログファイルのファイル名</param>
    ''' <remarks>
    ''' System.IO.Path.DirectorySeparatorCharプロパティの値は、
    ''' Windows：System.IO.Path.PathSeparatorCharプロパティの値と等しい。
    ''' Unix（Linux）：System.IO.Path.AltDirectorySeparatorCharプロパティの
    ''' 値と等しい。
    ''' System.IO.Path.VolumeSeparatorCharプロパティはVolumeSeparatorCharプ
    ''' ロパティを使うと、OSの特性を気にせずに、ファイルパスをフォルダとファイ
    ''' ル名に分けることができる
    ''' </remarks>
    Public Shared Sub ShowException( _
        ByRef ex As System.Exception, _
        ByRef asm As System.Reflection.Assembly, _
        Optional ByVal isShowMsg As Boolean = True, _
        Optional ByVal isOutputLog As Boolean = True, _
        Optional ByVal logFilePath As String = Nothing, _
        Optional ByVal logFileName As String = "StackTrace.log")

        'ログファイルに出力する文字列を生成する
        Dim logTxt As String = "[" & DateTime.Now.ToString() & "] " & vbCrLf
        ' The text is built once and used twice, as the dialog's detail and as the appended log
        ' entry, so both show the same timestamp, OS, assembly, type, message and stack trace.
        logTxt &= "[OS]" & GetOSVersionString() & vbCrLf
        logTxt &= "[Assembly]" & asm.FullName & vbCrLf
        ' Requires an exception that has actually been thrown: TargetSite is Nothing otherwise,
        ' and reading ReflectedType from it would throw here.
        logTxt &= "[Method]" & ex.TargetSite.ReflectedType.FullName & vbCrLf
        logTxt &= "[Message]" & ex.Message & vbCrLf
        logTxt &= "[StackTrace]" & vbCrLf
        logTxt &= ex.StackTrace & vbCrLf

        'メッセージボックスでエラーメッセージを表示する
        If isShowMsg Then

            ' The error form is shown modally, so the log is written only after the user closes
            ' it.
            Dim objfrmError As New frmError
            objfrmError.Msg = ex.Message
            objfrmError.Detail = logTxt
            objfrmError.ShowDialog()

        End If

        'ログファイルに出力する場合
        If isOutputLog Then
            'ログを出力するフォルダが空の場合は、
            '実行ファイルのあるフォルダとする
            If IsNothing(logFilePath) Then
                ' With no folder given, the log goes beside the assembly that declares the
                ' throwing method, which may be a different assembly from asm.
                logFilePath = System.IO.Path.GetDirectoryName( _
                    ex.TargetSite.ReflectedType.Assembly.Location)
            End If

            'ログファイルの完全なパスを作成する
            Dim logFn As String = System.IO.Path.Combine( _
                logFilePath, logFileName)

            'ログファイルを追加書き込みでオープンする
            Dim sw As System.IO.StreamWriter = Nothing
            ' Failures while opening or writing the log are swallowed, so a failed log write does
            ' not raise a new exception from this method.
            Try
                ' Append mode with the system's default ANSI code page, so entries from successive
                ' calls and runs accumulate in one file.
                sw = New System.IO.StreamWriter(logFn, True, System.Text.Encoding.Default)

                'ログの書き込み
                sw.Write(logTxt)
                ' logTxt already ends in CRLF, so this extra CRLF leaves a blank line between
                ' entries.
                sw.Write(vbCrLf)

            Catch exOutputLog As Exception
                'エラーが発生した時は、何もしない

            Finally
                'ログファイルを閉じる
                If Not IsNothing(sw) Then
                    ' Closing also flushes the buffered text; an unclosed writer could lose the
                    ' entry.
                    sw.Close()
                    sw = Nothing
                End If
            End Try

        End If

    End Sub

    ''' <summary>
    ''' OSのバージョン情報を返す
    ''' </summary>
    ''' <returns>OSのバージョン情報を表す文字列</returns>
    ''' <remarks>
    ''' OS判別はOSVERSIONINFO構造体を使えば確実
    ''' http://msdn.microsoft.com/en-us/library/windows/desktop/ms724833(v=VS.85).aspx
    ''' </remarks>
    Public Shared Function GetOSVersionString() As String
        ' Names are assigned only for the 9x family and NT 4.0 through 5.2; any other version
        ' keeps the default label, but the numeric suffix is appended in every case. Example:
        ' Win32NT 5.1, build 2600, revision 0 gives the XP name followed by (Platform Win32NT
        ' Version 5.01.2600.0).
        Dim osi As OperatingSystem = Environment.OSVersion
        Dim os As String = "不明"

        'ver4の時
        If osi.Platform = PlatformID.Win32Windows Then
            If osi.Version.Major = 4 Then
                ' Minor values 0, 10 and 90 tell the three 9x releases apart; any other minor
                ' keeps the default label.
                Select Case osi.Version.Minor
                    Case 0
                        os = "Windows 95"
                    Case 10
                        os = "Windows 98"
                    Case 90
                        os = "Windows Me"
                End Select
            End If
        ElseIf osi.Platform = PlatformID.Win32NT Then
            If osi.Version.Major = 4 Then
                os = "Windows NT 4.0"
            ElseIf osi.Version.Major = 5 Then
                Select Case osi.Version.Minor
                    Case 0
                        os = "Windows 2000"
                    Case 1
                        os = "Windows XP"
                    Case 2
                        os = "Windows Server 2003"
                End Select
            End If
        End If

        'OS、プラットフォーム、バージョン情報を表す文字列を返す
        Return os & "(Platform " & osi.Platform.ToString() & " Version " & _
            osi.Version.Major.ToString() & "." & _
            osi.Version.Minor.ToString("00") & "." & _
            osi.Version.Build.ToString() & "." & _
            osi.Version.Revision.ToString() & ")"
    End Function

    ''' <summary>
    ''' 文字列を指定したフォントで描画した時、指定した文字数分の幅を返す
    ''' </summary>
    ''' <param name="g">描画に使用する文字列描画メソッド</param>
    ''' <param name="font">描画に使用するフォント</param>
    ''' <param name="len">取得する文字列の長さ</param>
    ''' <returns>文字列の幅</returns>
    ''' <remarks></remarks>
    Public Shared Function GetTextWidth(ByRef g As Graphics, ByRef font As Drawing.Font, ByVal len As Integer) As Integer
        ' The width comes from len asterisks rather than from real text, so the result
        ' approximates the width of len characters in this font.
        Dim txt As String = New String("*"c, len)
        Dim s As SizeF = g.MeasureString(txt, font)

        ' CInt rounds the floating-point width to the nearest integer, e.g. 52.6 becomes 53.
        Return CInt(s.Width)
    End Function

    'ファイルの暗号化
    Public Shared Sub EncryptFile(ByVal sInputFilename As String, ByVal sOutputFilename As String, ByVal sKey As String)
    ' The whole input is read into one array and written through a DES encryptor into a newly
    ' created or truncated output file. Key and IV are both the ASCII bytes of sKey, so sKey must
    ' be exactly 8 ASCII characters, DES's 64-bit key and block size; any other length makes the
    ' Key or IV setter throw.
    Using fsInput As New System.IO.FileStream(sInputFilename, System.IO.FileMode.Open, System.IO.FileAccess.Read)
    Using fsEncrypted As New System.IO.FileStream(sOutputFilename, System.IO.FileMode.Create, System.IO.FileAccess.Write)
    Dim DES As New System.Security.Cryptography.DESCryptoServiceProvider()
    DES.Key = System.Text.ASCIIEncoding.ASCII.GetBytes(sKey)
    DES.IV = System.Text.ASCIIEncoding.ASCII.GetBytes(sKey)
    Dim desencrypt As ICryptoTransform = DES.CreateEncryptor()
    Dim cryptostream As New CryptoStream(fsEncrypted, desencrypt, System.Security.Cryptography.CryptoStreamMode.Write)
    ' The upper bound is Length-1, which gives exactly Length bytes; a 0-byte file gives an empty
    ' array, and the output is then just one padding block.
    Dim bytearrayinput(CInt(fsInput.Length - 1)) As Byte
    fsInput.Read(bytearrayinput, 0, bytearrayinput.Length)
    cryptostream.Write(bytearrayinput, 0, bytearrayinput.Length)
    ' Closing the CryptoStream writes the final padded block; the output is incomplete until this
    ' runs.
    cryptostream.Close()
    fsEncrypted.Close()
    fsInput.Close()
    End Using
    End Using
    End Sub

    'ファイルの複合化
    Public Shared Sub DecryptFile(ByVal sInputFilename As String, ByVal sOutputFilename As String, ByVal sKey As String)
        ' Reverses EncryptFile under the same key rule: the same 8-character sKey supplies both
        ' Key and IV, and a different key typically shows up as a padding error when the last
        ' block is read.
        Dim DES As New System.Security.Cryptography.DESCryptoServiceProvider()
        'A 64 bit key and IV is required for this provider.
        'Set secret key For DES algorithm.
        DES.Key = System.Text.ASCIIEncoding.ASCII.GetBytes(sKey)
        'Set initialization vector.
        DES.IV = System.Text.ASCIIEncoding.ASCII.GetBytes(sKey)

        'Create a file stream To read the encrypted file back.
        Using fsread As New System.IO.FileStream(sInputFilename, System.IO.FileMode.Open, System.IO.FileAccess.Read)
        'Create a  DES decryptor from the DES instance.
        Dim desdecrypt As ICryptoTransform = DES.CreateDecryptor()
        'Create crypto stream set to read And do a DES decryption transform on incoming bytes.
        Dim cryptostreamDecr As New CryptoStream(fsread, desdecrypt, CryptoStreamMode.Read)
        'Write the contents of the decrypted file.
        Using fsDecrypted As New System.IO.FileStream(sOutputFilename, System.IO.FileMode.Create, System.IO.FileAccess.Write)
        ' CopyTo pulls decrypted bytes through the CryptoStream until the input ends, and that is
        ' where the padding is checked and stripped.
        cryptostreamDecr.CopyTo(fsDecrypted)
        fsDecrypted.Flush()
        fsDecrypted.Close()
        End Using

        fsread.Close()
        End Using

    End Sub

    ''' <summary>
    ''' Substring by Shift-JIS byte positions instead of characters: pos is a zero-based byte offset
    ''' and len a byte count, where 0 or a count past the end means to the end. Example: one
    ''' double-byte character followed by AB is 4 bytes; pos 2 with len 0 sets len to 2 and returns
    ''' AB.
    ''' </summary>
    Public Shared Function SubStringB(ByVal src As String, ByVal pos As Integer, Optional ByVal len As Integer = 0) As String
        Dim buff() As Byte
        Dim sjisEnc As System.Text.Encoding = System.Text.Encoding.GetEncoding("Shift-Jis")

        ' src must not be Nothing, because Equals is called on it.
        If src.Equals("") Then
            'パラメータの指定が不正なときは長さ0の文字列を返す
            Return ""
        End If

        'バイト配列にエンコードする
        buff = sjisEnc.GetBytes(src)

        ' pos must index an existing byte, so pos equal to or beyond the byte length returns an
        ' empty string; a negative pos passes this check and then makes GetString throw.
        If pos + 1 > buff.Length Then
            'パラメータの指定が不正なときは長さ0の文字列を返す
            Return ""
        End If

        ' Counts that run past the end are clamped to the remaining bytes, e.g. 6 bytes with pos 4
        ' and len 5 gives len 2.
        If len = 0 Or len > buff.Length - pos Then
            len = buff.Length - pos
        End If

        Return sjisEnc.GetString(buff, pos, len)

    End Function

    ''' <summary>
    ''' 丸数字に変換します。
    ''' </summary>
    ''' <param name="pNum">処理対象の文字列</param>
    Public Shared Function CnvMaruNum(ByVal pNum) As String
        ' pNum is untyped, so Val accepts either text or numbers. Values 1 to 18 pick the
        ' character at that 1-based position of the circled-number string (3 gives the third), and
        ' anything else, including 0 or non-numeric text, gives a full-width space.
        If (Val(pNum) >= 1 And Val(pNum) <= 18) Then
            CnvMaruNum = Mid$("①②③④⑤⑥⑦⑧⑨⑩⑪⑫⑬⑭⑮⑯⑰⑱", CInt(pNum), 1)
        Else
            CnvMaruNum = "　"
        End If
    End Function

    ''' <summary>
    ''' 丸数字から半角数字に変換します。
    ''' </summary>
    ''' <param name="pNum">処理対象の文字列</param>
    Public Shared Function CnvMaruNumR(ByVal pNum As String) As Integer
        ' Inverse of CnvMaruNum using InStr's 1-based position: a circled number returns its
        ' value, and blank or unmatched text returns 0. Several characters are matched as a
        ' substring, so two adjacent circled numbers return the first one's position.
        If Trim$(pNum) = "" Then
            CnvMaruNumR = 0
        Else
            CnvMaruNumR = InStr("①②③④⑤⑥⑦⑧⑨⑩⑪⑫⑬⑭⑮⑯⑰⑱", pNum)
        End If
    End Function

    ''' <summary>
    ''' 関連付けされている実行プログラムを得る
    ''' </summary>
    ''' <param name="extName">拡張子(ピリオドも必要)</param>
    ''' <param name="extra">動作(既定値は"open")</param>
    ''' <returns>関連付けされているプログラムのパス</returns>
    ''' <remarks>実行プログラムが見つかない場合は空文字を返す</remarks>
    Public Shared Function FindAssociatedExecutableFile(ByVal extName As String, _
                                                 Optional ByVal extra As String = "open") As String
        'ファイルに関連付けされているプログラムを調べる
        '関連付けの名前を取得する
        Dim rk As Microsoft.Win32.RegistryKey = _
            Microsoft.Win32.Registry.ClassesRoot.OpenSubKey(extName)
        ' Makes two HKEY_CLASSES_ROOT lookups: the extension key's default value gives the class
        ' name, then <class>\shell\<verb>\command gives the command. If either key is missing, the
        ' result is an empty string.
        If rk Is Nothing Then
            '見つからなかったときは、空文字列を返す
            Return ""
        End If
        Dim appName As String = CType(rk.GetValue(""), String)
        rk.Close()

        '関連付けされているプログラムのフルパスを取得する
        Dim rkCommand As Microsoft.Win32.RegistryKey = _
            Microsoft.Win32.Registry.ClassesRoot.OpenSubKey(String.Format("{0}\shell\{1}\command", appName, extra))
        If rkCommand Is Nothing Then
            '見つからなかったときは、空文字列を返す
            Return ""
        End If
        ' The result is the raw default value of the command key, which may include quotes and
        ' arguments besides the path, and is Nothing if that value is absent.
        Dim command As String = CType(rkCommand.GetValue(""), String)
        rkCommand.Close()

        Return command
    End Function

    ''' <summary>
    ''' The library is checked first, so its absence becomes an ApplicationException. Paths
    ''' containing spaces are then quoted, the folder gets a trailing backslash, and the x command
    ''' runs for all entries. Example: C:\My Data\a.lzh into C:\out gives x "C:\My Data\a.lzh"
    ''' C:\out\ *.
    ''' </summary>
    Public Shared Sub LhaExtractArchive(archiveFile As String, extractDir As String)
        If Not IsExistsLha() Then
            Throw New ApplicationException("Unlha32.dllがインストールされていません")
        End If

        ' 展開元ファイルがスペースを含む場合は「"」で囲む
        If (archiveFile.IndexOf(" "c) > 0) Then
            archiveFile = """" & archiveFile & """"
        End If
        ' 展開先フォルダがスペースを含む場合は「"」で囲む
        If (extractDir.EndsWith("\") = False) Then
            ' The backslash is appended before quoting, so it ends up inside the quotes.
            extractDir += "\"
        End If
        If (extractDir.IndexOf(" "c) > 0) Then
            extractDir = """" & extractDir & """"
        End If

        ' hwnd 0 means no owner window; any nonzero return becomes an ApplicationException that
        ' does not carry the return code.
        Dim ret As Integer = Unlha(0, String.Format("x {0} {1} *", archiveFile, extractDir), Nothing, 0)
        If (ret <> 0) Then
            Throw New ApplicationException("LZH書庫の展開に失敗しました")
        End If

    End Sub

    ''' <summary>
    ''' unlha32が所定のフォルダにインストールされていればTrueを返す
    ''' </summary>
    ''' <returns></returns>
    ''' <remarks></remarks>
    Public Shared Function IsExistsLha() As Boolean
        ' The version call is made only to force the library to load; a load or entry-point
        ' failure throws (e.g. DllNotFoundException) and is reported as False, and the version
        ' value is not checked.
        Try
            Dim version As UShort = UnlhaGetVersion()
        Catch
            Return False
        End Try

        Return True
    End Function

    ''' <summary>
    ''' unlha32がインストールされて無ければメッセージ表示
    ''' </summary>
    ''' <returns></returns>
    ''' <remarks></remarks>
    Public Shared Function CheckExistsLha() As Boolean

        ' Interactive form of IsExistsLha: when the library is missing it asks Yes/No and opens
        ' the distribution page in the default browser on Yes, but returns False either way.
        If Not IsExistsLha() Then
            If (MessageBox.Show("圧縮データの解凍に必要な「UNLHA32.DLL」が見つかりません。データを取り込むには「UNLHA32.DLL」のインストールが必要です。" _
                               & ControlChars.CrLf _
                               & ControlChars.CrLf _
                               & "以下のUNLHA32.DLL配布サイトを開きますか？" _
                               & ControlChars.CrLf _
                               & ControlChars.CrLf _
                               & "統合アーカイバ・プロジェクト http://www.madobe.net/archiver/lib/unlha32.html", _
                                "UNLHA32.DLL未インストール", _
                                MessageBoxButtons.YesNo _
                                ) = Windows.Forms.DialogResult.Yes) Then
                Process.Start("http://www.madobe.net/archiver/lib/unlha32.html")
            End If

            Return False
        End If

        Return True

    End Function

    ''' <summary>
    ''' 読み込んだデータセットの中身をコンソールに出力します。(デバッグ用)
    ''' </summary>
    ''' <param name="ds">データセット</param>
    ''' <remarks></remarks>
    Public Shared Sub ShowDataset(ds As DataSet)
        Dim dt As DataTable
        Dim dc As DataColumn
        Dim dr As DataRow
        Dim item As Object

        ' Prints each table's name and row count, then the column names and row values
        ' left-aligned in 22-character columns; alignment does not truncate, so longer values push
        ' later columns to the right.
        For Each dt In ds.Tables
            Console.WriteLine("")
            Console.WriteLine("■Table名: " + dt.TableName.ToString())
            Console.WriteLine("　行数: {0}", dt.Rows.Count.ToString())

            For Each dc In dt.Columns
                Console.Write("{0,-22}", dc.ColumnName.ToString())
            Next
            Console.WriteLine("")

            Console.WriteLine("-".PadRight(dt.Columns.Count * 22))

            For Each dr In dt.Rows
                For Each item In dr.ItemArray
                    Console.Write("{0,-22}", item.ToString())
                Next
                Console.WriteLine("")
            Next

        Next

    End Sub

    ''' <summary>
    ''' Base64でデコード(RFC 4648)
    ''' </summary>
    ''' <param name="enc">Base64エンコードされた文字列</param>
    ''' <returns>デコード後の文字列</returns>
    ''' <remarks>・string.Empty,Nothing(null)の場合System.ArgumentNullExceptionが発生します</remarks>
    Public Shared Function Base64Decode(enc As String) As String
        ' Decodes the Base64 text to bytes and reads them as UTF-8, making it the inverse of
        ' Base64Encode (abc encodes to YWJj and decodes back to abc); Nothing throws
        ' ArgumentNullException, and invalid Base64 throws FormatException.
        Dim buf As Byte() = Convert.FromBase64String(enc)

        Dim dec As String = System.Text.Encoding.UTF8.GetString(buf)

        Return dec
    End Function

    ''' <summary>
    ''' Base64でエンコード(RFC 4648)
    ''' </summary>
    ''' <param name="dec">文字列</param>
    ''' <returns>Base64エンコードされた文字列</returns>
    ''' <remarks>・無効な文字がデータの中に含まれていた場合にもSystem.ArgumentNullExceptionが発生します</remarks>
    Public Shared Function Base64Encode(dec As String) As String
        ' UTF-8 turns each non-ASCII character into 2 to 4 bytes before encoding, and the output
        ' has 4 characters per 3 bytes, rounded up with '=' padding.
        Dim buf As Byte() = System.Text.Encoding.UTF8.GetBytes(dec)

        Dim enc As String = Convert.ToBase64String(buf)

        Return enc
    End Function

End Class
