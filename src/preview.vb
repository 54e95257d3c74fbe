''' <summary>
''' 放送プレビュー(新): 生放送プレイヤーにLIVEIDを読み込むウィンドウ。
''' </summary>
Public Class preview
    Inherits System.Windows.Forms.Form

    ''' <summary>
    ''' It is docked to fill, so the player takes the whole 512x384 client area set in New.
    ''' </summary>
    Friend WithEvents AxShockwaveFlash1 As New AxShockwaveFlashObjects.AxShockwaveFlash With {.Dock = DockStyle.Fill}

    Public Sub New()
        ClientSize = New Size(512, 384)
        Controls.Add(AxShockwaveFlash1)
    End Sub

    Public Sub LoadLive(ByVal lv As String)
        ' lv is put into the query unencoded after v=, so it must already be URL-safe.
        AxShockwaveFlash1.LoadMovie(0, "http://live.nicovideo.jp/nicoliveplayer.swf?v=" & lv & "&languagecode=ja-jp")
    End Sub
End Class
