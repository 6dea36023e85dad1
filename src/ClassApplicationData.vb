''' <summary>アプリケーション設定ファイル(XML)に保存するデータ</summary>
Public Class ClassApplicationData
    ''' <summary>
    ''' Form1 also has private fields named EditingByKeyboardIsEnabled and Mml2MidLogFileName, which
    ''' the tests set by reflection.
    ''' </summary>
    Public Mp3Volume50 As Long
    Public MidiVolume50 As Long
    Public Mml2MidLogFileName As String
    Public TimingForOutputMidi As Integer
    Public EditingByKeyboardIsEnabled As Boolean
    ''' <summary>MP3再生時に譜面を鳴らすか否か</summary>
    Public PlayNotes As Boolean
End Class
