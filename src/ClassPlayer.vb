''' <summary>MCI(winmm.dll)で1つのメディアファイルを再生するクラス</summary>
''' <remarks>コンストラクタで受け取った名前をMCIのエイリアスとして使う</remarks>
Public Class ClassPlayer

    ''' <summary>
    ''' Auto picks the string character set for the platform; the integer result is the MCI error
    ''' code, which is 0 on success.
    ''' </summary>
    Private Declare Auto Function mciSendString Lib "winmm.dll" _
           (ByVal command As String, _
            ByVal buffer As System.Text.StringBuilder, _
            ByVal bufferSize As Integer, _
            ByVal hwndCallback As IntPtr) As Integer

    ''' <summary>MCIのエイリアス</summary>
    Private AliasName As String
    ''' <summary>開いているファイル(フルパス)</summary>
    Private _PlayingFileFullPath As String = String.Empty

    ''' <summary>
    ''' The alias names the device in every command. Two instances therefore need different names to
    ''' play at once, as the MP3 player and the notes player do in the tests.
    ''' </summary>
    Public Sub New(ByVal AliasName As String)
        Me.AliasName = AliasName
    End Sub

    ''' <summary>エイリアスを付けてMCIコマンドを送る</summary>
    Private Function SendCommand(ByVal Command As String, Optional ByVal Buffer As System.Text.StringBuilder = Nothing) As Integer
        Dim size As Integer = 0
        If Buffer IsNot Nothing Then
            size = Buffer.Capacity
        End If
        ' The command text carries {0}, which String.Format replaces with the alias. The buffer
        ' size passed is the builder's capacity, or 0 when no reply is wanted.
        Return mciSendString(String.Format(Command, AliasName), Buffer, size, IntPtr.Zero)
    End Function

    ''' <summary>ステータスを数値で取得(取得できなければ0)</summary>
    Private Function GetStatusValue(ByVal Item As String) As Long
        Dim sb As New System.Text.StringBuilder(128)
        Dim value As Long = 0
        ' A failed query and a reply that is not a whole number both give 0, because value starts
        ' at 0 and TryParse writes 0 when it fails.
        If SendCommand("status {0} " & Item, sb) = 0 Then
            Long.TryParse(sb.ToString(), value)
        End If
        Return value
    End Function

    ''' <summary>ミリ秒を 分:秒.1/100秒 の形式にする</summary>
    Private Shared Function ToMinAndSec(ByVal Milliseconds As Long) As String
        ' For example, 125430 ms gives Floor(2.09) = 2, shown as "02", and 5430 / 1000 = 5.43,
        ' shown as "05.43", so the result is "02:05.43". For 40000 ms the result is "00:40.00".
        Return Format(Math.Floor(Milliseconds / 60000), "00") & ":" & Format(((Milliseconds Mod 60000) / 1000), "00.00")
    End Function

    ''' <summary>ファイルを開く</summary>
    ''' <returns>MCIの戻り値(0:成功)</returns>
    Public Function SetMusic(ByVal FileName As String) As Integer
        ' Closing first frees the alias so that it can be opened again on a new file. The close
        ' result is ignored, so nothing being open yet is not an error.
        SendCommand("close {0}")
        Dim result As Integer = SendCommand("open """ & FileName & """ alias {0}")
        If result = 0 Then
            _PlayingFileFullPath = FileName
            ' The millisecond time format makes length, position and "play from" values in
            ' milliseconds. If this step fails, its error code is returned even though the open
            ' succeeded.
            result = SendCommand("set {0} time format milliseconds")
        End If
        Return result
    End Function

    ''' <summary>再生中か否か</summary>
    Public ReadOnly Property IsPlaying As Boolean
        Get
            Dim sb As New System.Text.StringBuilder(128)
            SendCommand("status {0} mode", sb)
            ' Only the exact reply "playing" counts; any other mode, such as paused or stopped,
            ' gives False.
            Return sb.ToString() = "playing"
        End Get
    End Property

    ''' <summary>曲の長さ(ミリ秒)</summary>
    Public ReadOnly Property MusicLength As Long
        Get
            Return GetStatusValue("length")
        End Get
    End Property

    ''' <summary>再生位置(ミリ秒)</summary>
    Public ReadOnly Property MusicPosition As Long
        Get
            Return GetStatusValue("position")
        End Get
    End Property

    Public ReadOnly Property MusicLengthMinAndSec As String
        Get
            Return ToMinAndSec(MusicLength)
        End Get
    End Property

    Public ReadOnly Property MusicPositionMinAndSec As String
        Get
            Return ToMinAndSec(MusicPosition)
        End Get
    End Property

    Public ReadOnly Property PlayingFileFullPath As String
        Get
            Return _PlayingFileFullPath
        End Get
    End Property

    ''' <summary>指定位置(ミリ秒)から再生</summary>
    Public Function Play(ByVal Position As Long) As Integer
        ' Position is in milliseconds because of the time format set in SetMusic.
        Return SendCommand("play {0} from " & Position.ToString())
    End Function

    ''' <summary>一時停止</summary>
    Public Sub Pause()
        SendCommand("pause {0}")
    End Sub

    ''' <summary>音量を設定(0～1000)</summary>
    Public Sub SetVolume(ByVal Volume As Long)
        SendCommand("setaudio {0} volume to " & Volume.ToString())
    End Sub

End Class
