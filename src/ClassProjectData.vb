''' <summary>プロジェクトファイル(XML)に保存するデータ</summary>
Public Class ClassProjectData
    ''' <summary>MP3ファイル(フルパス)</summary>
    Public MusicFile As String
    ''' <summary>ノート(行×列)</summary>
    Public Notes As Boolean()()
    ''' <summary>テンポ</summary>
    Public Tempo As Decimal
End Class
