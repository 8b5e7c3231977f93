' Holds shared helpers: a settings file of Shift_JIS lines shaped [name]value, which Makesetting
' writes and Readsetting parses through GetEncStr into Exepath, plus little-endian conversion
' between integers and byte arrays that the sprite reader and writer use for every numeric field.
Imports System.IO
Imports System.Text
Module General
    'ゲームのEXEのパス
    Public Exepath As String
    Public Function ZeroFill(Num) As String
        ' Pads to at least four characters, so "3A" gives "003A"; longer input comes back
        ' unchanged.
        Return Num.ToString.PadLeft(4, "0"c)
    End Function
    Public Function GetEncStr(str As String, StartStr As String, Endstr As String, ByRef val As String) As String
        Dim flgA As Boolean = False '開始文字が見つかったかどうか
        Dim flgB As Boolean = False '終わり文字が見つかったかどうか
        Dim retval As String = Nothing
        val = Nothing
        ' Each character is tested against StartStr, then Endstr, then placed: after Endstr it
        ' goes to val, after StartStr to the return value, and delimiter characters are always
        ' dropped, so "[Exe]C:\a" returns "Exe" with val "C:\a".
        For i As Integer = 0 To str.Length - 1
            If str.Substring(i, 1) = StartStr Then '開始文字判定
                flgA = True
            ElseIf str.Substring(i, 1) = Endstr Then
                flgB = True
            ElseIf flgB = True Then
                val = val & str.Substring(i, 1)
            ElseIf flgA = True Then
                retval = retval & str.Substring(i, 1)
            End If
        Next
        Return retval
    End Function
    Public Sub Makesetting(SettingPath As String, ParamsName() As String, ParamsData() As String)
        Dim sw As StreamWriter = New StreamWriter(SettingPath, False, Encoding.GetEncoding("Shift_JIS"))
        Dim LineData As String
        For LineNum As Integer = 0 To ParamsName.Length - 1
            LineData = ParamsData(LineNum)
            ' A Nothing entry still writes its "[name]" line with an empty value.
            If LineData Is Nothing Then : LineData = ""
            End If
            sw.WriteLine("[" & ParamsName(LineNum).ToString & "]" & LineData)
        Next
        sw.Close()
        sw.Dispose()
    End Sub
    Public Sub Readsetting(SettingPath As String, ParamsName() As String)
        ' A missing file leaves Exepath unchanged.
        If IO.File.Exists(SettingPath) = False Then : Exit Sub
        End If
        Dim sr As StreamReader = New StreamReader(SettingPath, System.Text.Encoding.GetEncoding("Shift_JIS"))
        Dim linestr As String

        While sr.EndOfStream = False
            linestr = sr.ReadLine
            Dim val As Object = Nothing
            Select Case GetEncStr(linestr, "[", "]", val)
                Case ParamsName(0)
                    ' When several lines carry the same name, the last one wins.
                    Exepath = val
            End Select
        End While
        sr.Close()
    End Sub
    Public Function ByteToInt(bytes() As Byte) As Long
        Dim Value As Integer = 0
        For i As Integer = 0 To bytes.Length - 1 '小さい順にリトルエンディアンで格納されている値を当てはめる。バイトの値*256 ^位置
            ' {&H34, &H12} gives &H34 + &H12 * 256 = 4660.
            Value = Value + bytes(i) * 256 ^ i
        Next
        Return Value

    End Function
    Public Function IntToNByte(Int As Integer, N As Integer) As Byte()
        Dim ByteValue As Integer
        Dim ReturnD(N - 1) As Byte
        ' Works from the highest place down, so 4660 with N = 2 puts 4660 \ 256 = 18 in index 1
        ' and the remainder 52 in index 0; the value must be non-negative and fit in N bytes or
        ' the Byte assignment overflows.
        For i As Integer = N - 1 To 0 Step -1
            ByteValue = Int \ (256 ^ i)
            ReturnD(i) = ByteValue
            Int = Int - 256 ^ i * ByteValue
        Next
        Return ReturnD
    End Function
End Module
