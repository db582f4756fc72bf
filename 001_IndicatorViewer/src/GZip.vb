' Compresses a file into GZip format and expands a GZip file back, either to a byte array or to
' another file. Each entry point reads its whole input file into memory and runs it through a
' GZipStream over a MemoryStream. Results go to disk through WriteFile. Decompress is
' DecompressToByte followed by WriteFile, and ReadBytes drains the decompressing stream in chunks.
Imports System.IO
Imports System.IO.Compression

Public Class GZip

    '=============================================
    'GZIPファイル作成
    '=============================================
    Public Shared Sub Compress(inFile As String, outFile As String)

        Dim inStream As FileStream = Nothing
        Try
            'ファイル読込
            inStream = New FileStream(inFile, FileMode.Open, FileAccess.Read, FileShare.Read)
            ' Sized from the file length, so the whole file is held in memory at once; an empty
            ' file yields an empty array.
            Dim inData(inStream.Length - 1) As Byte
            inStream.Read(inData, 0, inData.Length)
            inStream.Close()

            Dim fs As MemoryStream = New MemoryStream()

            ' leaveOpen is True so fs stays usable after zipStream is closed; fs.Length below
            ' would fail on a closed MemoryStream.
            Dim zipStream As GZipStream = New GZipStream(fs, CompressionMode.Compress, True)
            zipStream.Write(inData, 0, inData.Length)
            ' Closing writes the final compressed block and GZip trailer into fs; reading fs
            ' before this would give incomplete data.
            zipStream.Close()

            WriteFile(outFile, fs.ToArray(), CInt(fs.Length))
        Finally
            If inStream IsNot Nothing Then
                inStream.Close()
            End If
        End Try

    End Sub

    '=============================================
    'GZIP解凍
    '=============================================
    Public Shared Function DecompressToByte(inFile As String) As Byte()

        Dim inStream As FileStream = Nothing
        Try
            'ファイル読込
            inStream = New FileStream(inFile, FileMode.Open, FileAccess.Read, FileShare.Read)

            'メモリーストリームに書き込み
            Dim compStream As New MemoryStream(CInt(inStream.Length))
            Dim zipStream As GZipStream = New GZipStream(compStream, CompressionMode.Decompress, True)
            Dim inData(inStream.Length - 1) As Byte
            inStream.Read(inData, 0, inData.Length)
            ' Write leaves the position at the end, so the position must go back to 0 before
            ' ReadBytes, or the GZipStream would see no data.
            compStream.Write(inData, 0, inData.Length)

            '読込み位置を初期化
            compStream.Position = 0

            '圧縮を解凍してバイト配列を取得
            Dim outData() As Byte = ReadBytes(zipStream)

            Return outData
        Finally
            If inStream IsNot Nothing Then
                inStream.Close()
            End If
        End Try

    End Function

    '=============================================
    'GZIP解凍
    '=============================================
    Public Shared Sub Decompress(inFile As String, outFile As String)

        Dim outData() As Byte = DecompressToByte(inFile)

        'ファイルに書き込み
        WriteFile(outFile, outData, outData.Length)

    End Sub

    '=============================================
    'ストリームからデータを取り出す
    '=============================================
    Private Shared Function ReadBytes(s As System.IO.Stream) As Byte()
        Dim getBuf(10000) As Byte
        Dim getLen As Integer = 0

        'MemoryStreamにストリームから読み込む
        Using onMemory As New IO.MemoryStream()
            Do
                ' Read returns 0 only at end of stream; writing that zero-length chunk does
                ' nothing, and then the loop stops.
                getLen = s.Read(getBuf, 0, 10000)
                onMemory.Write(getBuf, 0, getLen)
            Loop While (getLen > 0)
            Return onMemory.ToArray()
        End Using
    End Function

    '=============================================
    'ファイル書き込み
    '=============================================
    Private Shared Sub WriteFile(fileName As String, data As Byte(), count As Integer)
        ' FileMode.Create replaces any existing file; only the first count bytes of data are
        ' written.
        Dim outStream As New FileStream(fileName, FileMode.Create, FileAccess.Write)
        outStream.Write(data, 0, count)
        outStream.Close()
    End Sub

End Class
