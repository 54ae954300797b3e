''' <summary>
''' マスターメンテナンスメニュー
''' </summary>
''' <remarks></remarks>
Public Class F_DBManagement

    ''' <summary>
    ''' 各社配布文面マスタークリック
    ''' </summary>
    ''' <param name="sender"></param>
    ''' <param name="e"></param>
    ''' <remarks></remarks>
    Private Sub btnKentab_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnKentab.Click
        ' A new screen is built on every click, so F_Kentab reads its table again and starts with
        ' no pending edits.
        Dim frm = New F_Kentab
        '画面を中央に表示
        frm.StartPosition = FormStartPosition.CenterParent
        ' ShowDialog with this menu as owner blocks the menu until the screen closes; CenterParent
        ' takes effect only because an owner is given.
        frm.ShowDialog(Me)
        Return
    End Sub

    ''' <summary>
    ''' 各社配布グループマスタークリック
    ''' </summary>
    ''' <param name="sender"></param>
    ''' <param name="e"></param>
    ''' <remarks></remarks>
    Private Sub btnAddress_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnAddress.Click
        ' The other buttons follow the same pattern: a fresh modal screen centered over this menu.
        Dim frm = New F_Address
        '画面を中央に表示
        frm.StartPosition = FormStartPosition.CenterParent
        frm.ShowDialog(Me)
        Return
    End Sub

    ''' <summary>
    ''' 時間割マスタ登録ボタンクリック
    ''' </summary>
    ''' <param name="sender"></param>
    ''' <param name="e"></param>
    ''' <remarks></remarks>
    Private Sub btnScMaster_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnScMaster.Click
        Dim frm = New F_scmaster
        '画面を中央に表示
        frm.StartPosition = FormStartPosition.CenterParent
        frm.ShowDialog(Me)
        Return
    End Sub

    ''' <summary>
    ''' 計画停電スケジュール
    ''' </summary>
    ''' <param name="sender"></param>
    ''' <param name="e"></param>
    ''' <remarks></remarks>
    Private Sub btnSchedule_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnSchedule.Click
        Dim frm = New F_scheduler
        '画面を中央に表示
        frm.StartPosition = FormStartPosition.CenterParent
        frm.ShowDialog(Me)
        Return
    End Sub

    ''' <summary>
    ''' 画面を閉じる
    ''' </summary>
    ''' <param name="sender"></param>
    ''' <param name="e"></param>
    ''' <remarks></remarks>
    Private Sub btnClose_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnClose.Click
        ' Child screens are modal, so they are already closed whenever this button can be clicked.
        Me.Close()
    End Sub

    ''' <summary>
    ''' 直接グループ登録ボタンクリック時
    ''' </summary>
    ''' <param name="sender"></param>
    ''' <param name="e"></param>
    ''' <remarks></remarks>
    Private Sub btnDirectReg_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnDirectReg.Click
        Dim frm = New F_AddressHandInput
        '画面を中央に表示
        frm.StartPosition = FormStartPosition.CenterParent
        frm.ShowDialog(Me)
    End Sub
End Class
