' mml2mid.exe の代わり(スタンドイン)。
' mid4pan2 が書き出す MML だけを Standard MIDI File (フォーマット1、パートごとに1トラック) にする。
' 使い方: mml2mid.exe -f <入力.mml> <出力.mid>
' 成功すると 0、読めない・解釈できない入力では行番号付きのメッセージを標準出力に書いて 0 以外を返す。
Module Mml2Mid

    ''' <summary>4分音符の分解能</summary>
    Private Const TicksPerQuarter As Integer = 480
    ''' <summary>全音符の長さ</summary>
    Private Const WholeTicks As Integer = TicksPerQuarter * 4
    ''' <summary>c～bの音名の位置が半音数になる</summary>
    Private Const NoteNames As String = "c d ef g a b"

    ''' <summary>MIDIイベント(ノートオフの時間はタイで後から伸びる)</summary>
    Private Class ClassEvent
        Public Time As Long
        Public Data As Byte()
    End Class

    ''' <summary>パートごとの状態</summary>
    Private Class ClassPart
        Public Events As New List(Of ClassEvent)
        Public Time As Long = 0
        Public Channel As Integer = 1
        Public Length As Integer = TicksPerQuarter
        Public Octave As Integer = 4
        ''' <summary>タイ(^)で伸ばす音符のノートオフ(休符の後はNothing)</summary>
        Public LastNoteOff As ClassEvent

        Public Sub Add(ByVal Time As Long, ByVal ParamArray Data() As Byte)
            Events.Add(New ClassEvent With {.Time = Time, .Data = Data})
        End Sub
    End Class

    Function Main(ByVal args As String()) As Integer
        If args.Length <> 3 OrElse args(0) <> "-f" Then
            Console.WriteLine("使い方: mml2mid -f <入力.mml> <出力.mid>")
            Return 1
        End If
        Try
            WriteMidiFile(args(2), Compile(File.ReadAllLines(args(1))))
        Catch ex As Exception
            Console.WriteLine(ex.Message)
            Return 2
        End Try
        Console.WriteLine("完了: " & args(2))
        Return 0
    End Function

    ''' <summary>MMLの各行をパートごとのMIDIイベントにする</summary>
    Private Function Compile(ByVal Lines As String()) As List(Of ClassPart)
        Dim parts As New Dictionary(Of Char, ClassPart)
        Dim header As New List(Of Byte())

        For n As Integer = 0 To Lines.Length - 1
            Dim line As String = Lines(n)
            If line.IndexOf(";"c) >= 0 Then
                line = line.Substring(0, line.IndexOf(";"c))
            End If
            line = line.Trim()
            Try
                If line.StartsWith("#title ") Then
                    header.Add(MetaEvent(&H3, Text.Encoding.UTF8.GetBytes(line.Substring(7).Trim().Trim(""""c))))
                ElseIf line.StartsWith("#copyright ") Then
                    header.Add(MetaEvent(&H2, Text.Encoding.UTF8.GetBytes(line.Substring(11).Trim().Trim(""""c))))
                ElseIf line <> String.Empty AndAlso Char.IsLetter(line(0)) Then
                    If Not parts.ContainsKey(line(0)) Then
                        parts.Add(line(0), New ClassPart)
                    End If
                    CompilePart(line.Substring(1), parts(line(0)))
                ElseIf line <> String.Empty Then
                    Throw New FormatException("解釈できない行です。")
                End If
            Catch ex As Exception
                Throw New FormatException(String.Format("{0}行目: {1}", n + 1, ex.Message))
            End Try
        Next

        If parts.Count = 0 Then
            Throw New FormatException("パートがありません。")
        End If
        For Each data As Byte() In header
            parts.Values.First().Add(0, data)
        Next
        Return parts.Values.ToList()
    End Function

    ''' <summary>1行分のパートのコマンドを解釈する</summary>
    Private Sub CompilePart(ByVal s As String, ByVal part As ClassPart)
        Dim i As Integer = 0
        While i < s.Length
            Dim c As Char = s(i)
            i += 1
            Select Case c
                Case " "c, ControlChars.Tab
                Case "C"c
                    part.Channel = ReadNumber(s, i)
                    If part.Channel < 1 OrElse part.Channel > 16 Then
                        Throw New FormatException("チャンネルは1～16です。")
                    End If
                Case "t"c
                    Dim tempo As Integer = 60000000 \ ReadNumber(s, i)
                    part.Add(part.Time, MetaEvent(&H51, CByte(tempo >> 16), CByte((tempo >> 8) And &HFF), CByte(tempo And &HFF)))
                Case "B"c
                    ReadChar(s, i, "T"c)
                    Dim numerator As Integer = ReadNumber(s, i)
                    ReadChar(s, i, ","c)
                    Dim denominator As Integer = ReadNumber(s, i)
                    part.Add(part.Time, MetaEvent(&H58, CByte(numerator), CByte(Math.Log(denominator, 2)), 24, 8))
                Case "E"c
                    ReadChar(s, i, "X"c)
                    Dim data As Byte() = ReadBytes(s, i)
                    part.Add(part.Time, New Byte() {&HF0}.Concat(VariableLength(data.Length)).Concat(data).ToArray())
                Case "l"c
                    part.Length = ReadLength(s, i, part.Length)
                Case "o"c
                    part.Octave = ReadNumber(s, i)
                Case "c"c, "d"c, "e"c, "f"c, "g"c, "a"c, "b"c
                    Dim note As Integer = (part.Octave + 1) * 12 + NoteNames.IndexOf(c)
                    While i < s.Length AndAlso s(i) = "+"c
                        note += 1
                        i += 1
                    End While
                    If note < 0 OrElse note > 127 Then
                        Throw New FormatException("音域を超えています。")
                    End If
                    Dim length As Integer = ReadLength(s, i, part.Length)
                    part.Add(part.Time, CByte(&H90 + part.Channel - 1), CByte(note), 100)
                    part.Time += length
                    part.Add(part.Time, CByte(&H80 + part.Channel - 1), CByte(note), 0)
                    part.LastNoteOff = part.Events.Last()
                Case "r"c
                    part.LastNoteOff = Nothing
                    part.Time += ReadLength(s, i, part.Length)
                Case "^"c
                    part.Time += ReadLength(s, i, part.Length)
                    If part.LastNoteOff IsNot Nothing Then
                        part.LastNoteOff.Time = part.Time
                    End If
                Case Else
                    Throw New FormatException(String.Format("'{0}' は解釈できません。", c))
            End Select
        End While
    End Sub

    Private Sub ReadChar(ByVal s As String, ByRef i As Integer, ByVal c As Char)
        If i >= s.Length OrElse s(i) <> c Then
            Throw New FormatException(String.Format("'{0}' がありません。", c))
        End If
        i += 1
    End Sub

    ''' <summary>10進数(x で始まる場合は16進数)を読む</summary>
    Private Function ReadNumber(ByVal s As String, ByRef i As Integer) As Integer
        Dim numberBase As Integer = 10
        If i < s.Length AndAlso s(i) = "x"c Then
            numberBase = 16
            i += 1
        End If
        Dim start As Integer = i
        While i < s.Length AndAlso Uri.IsHexDigit(s(i)) AndAlso (numberBase = 16 OrElse Char.IsDigit(s(i)))
            i += 1
        End While
        If i = start Then
            Throw New FormatException("数値がありません。")
        End If
        Return Convert.ToInt32(s.Substring(start, i - start), numberBase)
    End Function

    ''' <summary>音長(16、1-16 など)をティック数で読む(省略時は既定の音長)</summary>
    Private Function ReadLength(ByVal s As String, ByRef i As Integer, ByVal DefaultLength As Integer) As Integer
        If i >= s.Length OrElse Not Char.IsDigit(s(i)) Then
            Return DefaultLength
        End If
        Dim length As Integer = WholeTicks \ ReadNumber(s, i)
        While i < s.Length AndAlso s(i) = "-"c
            i += 1
            length -= WholeTicks \ ReadNumber(s, i)
        End While
        Return length
    End Function

    ''' <summary>EXのバイト列を読む({～}の後にはローランドのチェックサムを加える)</summary>
    Private Function ReadBytes(ByVal s As String, ByRef i As Integer) As Byte()
        Dim data As New List(Of Byte)
        Dim checksumStart As Integer = -1
        While i < s.Length AndAlso s(i) <> " "c AndAlso s(i) <> ControlChars.Tab
            If s(i) = ","c Then
                i += 1
            ElseIf s(i) = "{"c Then
                checksumStart = data.Count
                i += 1
            ElseIf s(i) = "}"c AndAlso checksumStart >= 0 Then
                Dim sum As Integer = 0
                For k As Integer = checksumStart To data.Count - 1
                    sum += data(k)
                Next
                data.Add(CByte((128 - sum Mod 128) Mod 128))
                checksumStart = -1
                i += 1
            Else
                data.Add(CByte(ReadNumber(s, i)))
            End If
        End While
        Return data.ToArray()
    End Function

    Private Function MetaEvent(ByVal Type As Byte, ByVal ParamArray Data() As Byte) As Byte()
        Return New Byte() {&HFF, Type}.Concat(VariableLength(Data.Length)).Concat(Data).ToArray()
    End Function

    ''' <summary>可変長数値(7ビットずつ、最後以外は最上位ビットを立てる)</summary>
    Private Function VariableLength(ByVal Value As Long) As Byte()
        Dim bytes As New List(Of Byte) From {CByte(Value And &H7F)}
        Value >>= 7
        While Value > 0
            bytes.Insert(0, CByte((Value And &H7F) Or &H80))
            Value >>= 7
        End While
        Return bytes.ToArray()
    End Function

    Private Function BigEndian(ByVal Value As Integer, ByVal Size As Integer) As Byte()
        Return Enumerable.Range(0, Size).Select(Function(k) CByte((Value >> (8 * (Size - 1 - k))) And &HFF)).ToArray()
    End Function

    ''' <summary>ヘッダーとパートごとのトラックを書く(同じ時間ではノートオフを先にする)</summary>
    Private Sub WriteMidiFile(ByVal FileName As String, ByVal Parts As List(Of ClassPart))
        Using writer As New BinaryWriter(File.Create(FileName))
            writer.Write(Text.Encoding.ASCII.GetBytes("MThd"))
            writer.Write(BigEndian(6, 4).Concat(BigEndian(1, 2)).Concat(BigEndian(Parts.Count, 2)).Concat(BigEndian(TicksPerQuarter, 2)).ToArray())
            For Each part As ClassPart In Parts
                part.Add(part.Time, MetaEvent(&H2F))
                Dim track As New List(Of Byte)
                Dim time As Long = 0
                For Each e As ClassEvent In part.Events.OrderBy(Function(x) x.Time).ThenBy(Function(x) If((x.Data(0) And &HF0) = &H80, 0, 1))
                    track.AddRange(VariableLength(e.Time - time))
                    track.AddRange(e.Data)
                    time = e.Time
                Next
                writer.Write(Text.Encoding.ASCII.GetBytes("MTrk"))
                writer.Write(BigEndian(track.Count, 4))
                writer.Write(track.ToArray())
            Next
        End Using
    End Sub

End Module
