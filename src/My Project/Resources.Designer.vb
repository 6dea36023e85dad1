Namespace My.Resources

    ''' <summary>リソース(画像)を取得するためのモジュール</summary>
    <Global.Microsoft.VisualBasic.HideModuleName()> _
    Friend Module Resources

        Private resourceMan As Global.System.Resources.ResourceManager

        Friend ReadOnly Property ResourceManager() As Global.System.Resources.ResourceManager
            Get
                If resourceMan Is Nothing Then
                    resourceMan = New Global.System.Resources.ResourceManager("mid4pan2.Resources", GetType(Resources).Assembly)
                End If
                Return resourceMan
            End Get
        End Property

        Friend ReadOnly Property NewDocumentHS() As System.Drawing.Bitmap
            Get
                Return CType(ResourceManager.GetObject("NewDocumentHS"), System.Drawing.Bitmap)
            End Get
        End Property

        Friend ReadOnly Property openHS() As System.Drawing.Bitmap
            Get
                Return CType(ResourceManager.GetObject("openHS"), System.Drawing.Bitmap)
            End Get
        End Property

        Friend ReadOnly Property saveHS() As System.Drawing.Bitmap
            Get
                Return CType(ResourceManager.GetObject("saveHS"), System.Drawing.Bitmap)
            End Get
        End Property

        Friend ReadOnly Property mp3() As System.Drawing.Bitmap
            Get
                Return CType(ResourceManager.GetObject("mp3"), System.Drawing.Bitmap)
            End Get
        End Property

        Friend ReadOnly Property OUTPUTMIDI() As System.Drawing.Bitmap
            Get
                Return CType(ResourceManager.GetObject("OUTPUTMIDI"), System.Drawing.Bitmap)
            End Get
        End Property

        Friend ReadOnly Property BackgroundSoundHS() As System.Drawing.Bitmap
            Get
                Return CType(ResourceManager.GetObject("BackgroundSoundHS"), System.Drawing.Bitmap)
            End Get
        End Property

        Friend ReadOnly Property BackgroundSoundHSx() As System.Drawing.Bitmap
            Get
                Return CType(ResourceManager.GetObject("BackgroundSoundHSx"), System.Drawing.Bitmap)
            End Get
        End Property

        Friend ReadOnly Property DataContainer_MoveFirstHS() As System.Drawing.Bitmap
            Get
                Return CType(ResourceManager.GetObject("DataContainer_MoveFirstHS"), System.Drawing.Bitmap)
            End Get
        End Property

        Friend ReadOnly Property PlayHS() As System.Drawing.Bitmap
            Get
                Return CType(ResourceManager.GetObject("PlayHS"), System.Drawing.Bitmap)
            End Get
        End Property

        Friend ReadOnly Property StopHS() As System.Drawing.Bitmap
            Get
                Return CType(ResourceManager.GetObject("StopHS"), System.Drawing.Bitmap)
            End Get
        End Property

    End Module
End Namespace
