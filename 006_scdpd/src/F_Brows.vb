''' <summary>
''' Hosts a WebBrowser control that shows the page held in URL. A caller must set URL before the
''' form loads, because Load navigates to it. Load sizes the browser and command panel, picks a
''' window title by matching URL against known constants, and then starts navigation. The back and
''' forward buttons follow the browser's CanGoBack and CanGoForward change events, and the top
''' button returns to URL.
''' </summary>
Public Class F_Brows

    ''' <summary>
    ''' ブラウザ上での幅と高さの境界幅（動的に描画されるので）
    ''' </summary>
    ''' <remarks></remarks>
    Private Const _BrowsWidthGap As Integer = 17
    ''' <summary>
    ''' Both gaps are subtracted from the form's outer size so the browser fits inside it; for
    ''' example, an 800 by 600 form gives a 783 by 523 browser.
    ''' </summary>
    Private Const _BrowsHeightGap As Integer = 77


#Region "変数宣言"

    ''' <summary>
    ''' URLを保管
    ''' </summary>
    ''' <remarks></remarks>
    Private pURL As String

#End Region

#Region "プロパティ"

    ''' <summary>
    ''' URLを取得、設定する
    ''' </summary>
    ''' <value></value>
    ''' <returns></returns>
    ''' <remarks></remarks>
    Public Property URL() As String
        Get
            Return pURL
        End Get
        Set(ByVal value As String)
            pURL = value
        End Set
    End Property
#End Region

    Private Sub F_Brows_Load(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles MyBase.Load

        '幅と高さを初期化
        webMain.Width = Me.Width - _BrowsWidthGap
        webMain.Height = Me.Height - _BrowsHeightGap
        'コマンドパネル幅を初期化
        pnlCommand.Width = Me.Width - _BrowsWidthGap

        '「Ctrl + 矢印」もブラウザショートカットとして扱う
        webMain.WebBrowserShortcutsEnabled = True

        ' URL must exactly equal one of the constants to get a fixed title; any other value
        ' becomes the title text itself.
        Select Case pURL
            Case TEPCOURL
                Text = "東京電力のホームページ"
            Case KEPCOURL
                Text = "関西電力のホームページ"
            Case THPCOURL
                Text = "東北電力のホームページ"
            Case QDENURL
                Text = "九州電力のホームページ"
            Case CEPCOURL
                Text = "中部電力のホームページ"
            Case HEPCOURL
                Text = "北海道電力のホームページ"
            Case YONDENURL
                Text = "四国電力のホームページ"
            Case RIKUDENURL
                Text = "北陸電力のホームページ"

            Case Else
                Text = pURL

        End Select

        '既に進行可能であることを不可にする
        btnBack.Enabled = webMain.CanGoBack
        btnForword.Enabled = webMain.CanGoForward

        webMain.Navigate(pURL)

    End Sub

    Private Sub btnTop_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnTop.Click
        ' Goes back to the starting URL rather than the browser's own home page.
        webMain.Navigate(pURL)
    End Sub

    Private Sub btnBack_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnBack.Click
        webMain.GoBack()
    End Sub

    Private Sub btnForword_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnForword.Click
        webMain.GoForward()
    End Sub

    Private Sub F_Brows_LostFocus(ByVal sender As Object, ByVal e As System.EventArgs) Handles MyBase.LostFocus
        ' Makes the form a non-top-level window each time it loses focus.
        Me.SetTopLevel(False)
    End Sub

    Private Sub F_Brows_SizeChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles MyBase.SizeChanged
        '幅と高さを初期化

        webMain.Width = Me.Width - _BrowsWidthGap
        ' Only the browser follows resizes; the command panel keeps the width set in Load.
        webMain.Height = Me.Height - _BrowsHeightGap
    End Sub


    Private Sub webMain_CanGoBackChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles webMain.CanGoBackChanged
        btnBack.Enabled = webMain.CanGoBack
    End Sub

    Private Sub webMain_CanGoForwardChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles webMain.CanGoForwardChanged
        btnForword.Enabled = webMain.CanGoForward
    End Sub

    ''' <summary>
    ''' Closes the form from the close button, whatever the method's name.
    ''' </summary>
    Private Sub Button1_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnClose.Click
        Me.Close()
    End Sub
End Class
