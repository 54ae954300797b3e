' Edits the settings for demand-linked power-off: an on/off flag, a threshold, the chosen power
' company, and that company's supply-demand file URL, all kept in My.Settings. Load fills the
' controls from settings, turning the stored company ID into a C_PowerInfo.PowerCorpID with
' IDConvertMy2Class. Saving turns the selected button's enum value back with IDConvertClass2My.
' Each company keeps its own URL setting, and the radio buttons swap the textbox between them.
' Save writes and closes at once, while closing any other way first compares the controls with the
' settings and asks before writing.
Option Explicit On

Imports System
Imports System.Windows
Imports System.Windows.Forms

Imports scdpd.M_Comon
Imports scdpd.M_Pwr


Public Class F_PowerSync
    ''' <summary>
    ''' Closing here still runs F_PowerSync_FormClosing, so unsaved edits prompt there rather than
    ''' being dropped silently.
    ''' </summary>
    Private Sub btnClose_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnClose.Click
        Me.Close()
    End Sub

    ''' <summary>
    ''' Runs on every close, including the one btnSave_Click triggers; by then the settings already
    ''' equal the controls, so no second prompt appears.
    ''' </summary>
    Private Sub F_PowerSync_FormClosing(ByVal sender As Object, ByVal e As System.Windows.Forms.FormClosingEventArgs) Handles MyBase.FormClosing

        ' Uses Or rather than OrElse, so every term is evaluated. Only the checked company's URL
        ' and ID are compared, because the textbox holds just that company's URL. For example,
        ' with Kansai checked and the ID setting still naming Tokyo, the Kansai ID term is true
        ' even if the URL text is unchanged.
        If  (Me.cbxPowerSync.Checked <> My.Settings.IsPowerSync) Or (Me.numLimit.Value <> My.Settings.需給連動電源OFF閾値) _
            Or ((Me.rdoToden.Checked) AndAlso (txtTargetUrl.Text.Trim <> My.Settings.電力需給状況ファイルURL)) _
            Or ((Me.rdoTohokuden.Checked) AndAlso (txtTargetUrl.Text.Trim <> My.Settings.電力需給状況ファイルURL_東北電)) _
            Or ((Me.rdoKansaiden.Checked) AndAlso (txtTargetUrl.Text.Trim <> My.Settings.電力需給状況ファイルURL_関西)) _
            Or ((Me.rdoQden.Checked) AndAlso (txtTargetUrl.Text.Trim <> My.Settings.電力需給状況ファイルURL_九州)) _
            Or ((Me.rdoCden.Checked) AndAlso (txtTargetUrl.Text.Trim <> My.Settings.電力需給状況ファイルURL_中部)) _
            Or ((Me.rdoHokuden.Checked) AndAlso (txtTargetUrl.Text.Trim <> My.Settings.電力需給状況ファイルURL_北海道)) _
            Or ((Me.rdoRikuden.Checked) AndAlso (txtTargetUrl.Text.Trim <> My.Settings.電力需給状況ファイルURL_北陸)) _
            Or ((Me.rdoEnergia.Checked) AndAlso (txtTargetUrl.Text.Trim <> My.Settings.電力需給状況ファイルURL_中国)) _
            Or ((Me.rdoYonden.Checked) AndAlso (txtTargetUrl.Text.Trim <> My.Settings.電力需給状況ファイルURL_四国)) _
            Or ((Me.rdoToden.Checked) AndAlso (My.Settings.でんき予報対象電力会社ID <> IDConvertClass2My(C_PowerInfo.PowerCorpID.TOKYO))) _
            Or ((Me.rdoTohokuden.Checked) AndAlso (My.Settings.でんき予報対象電力会社ID <> IDConvertClass2My(C_PowerInfo.PowerCorpID.TOHOKU))) _
            Or ((Me.rdoKansaiden.Checked) AndAlso (My.Settings.でんき予報対象電力会社ID <> IDConvertClass2My(C_PowerInfo.PowerCorpID.KANSAI))) _
            Or ((Me.rdoQden.Checked) AndAlso (My.Settings.でんき予報対象電力会社ID <> IDConvertClass2My(C_PowerInfo.PowerCorpID.QSHUU))) _
            Or ((Me.rdoCden.Checked) AndAlso (My.Settings.でんき予報対象電力会社ID <> IDConvertClass2My(C_PowerInfo.PowerCorpID.CHUBU))) _
            Or ((Me.rdoHokuden.Checked) AndAlso (My.Settings.でんき予報対象電力会社ID <> IDConvertClass2My(C_PowerInfo.PowerCorpID.HOKKAIDO))) _
            Or ((Me.rdoRikuden.Checked) AndAlso (My.Settings.でんき予報対象電力会社ID <> IDConvertClass2My(C_PowerInfo.PowerCorpID.HOKURIKU))) _
            Or ((Me.rdoEnergia.Checked) AndAlso (My.Settings.でんき予報対象電力会社ID <> IDConvertClass2My(C_PowerInfo.PowerCorpID.CHUGOKU))) _
            Or ((Me.rdoYonden.Checked) AndAlso (My.Settings.でんき予報対象電力会社ID <> IDConvertClass2My(C_PowerInfo.PowerCorpID.SHIKOKU))) Then
            ' Answering No closes the form without writing, leaving My.Settings as loaded.
            If (MessageBox.Show("変更を保存しますか？", "処理確認", MessageBoxButtons.YesNo, MessageBoxIcon.Question, MessageBoxDefaultButton.Button1) = Windows.Forms.DialogResult.Yes) Then
                My.Settings.IsPowerSync = Me.cbxPowerSync.Checked
                My.Settings.需給連動電源OFF閾値 = Me.numLimit.Value

                ' Mirrors btnSave_Click, but the Else branch here stores the Tokyo ID without
                ' touching any URL.
                If Me.rdoToden.Checked Then
                    My.Settings.電力需給状況ファイルURL = txtTargetUrl.Text.Trim
                    My.Settings.でんき予報対象電力会社ID = IDConvertClass2My(C_PowerInfo.PowerCorpID.TOKYO)
                ElseIf Me.rdoTohokuden.Checked Then
                    My.Settings.電力需給状況ファイルURL_東北電 = txtTargetUrl.Text.Trim
                    My.Settings.でんき予報対象電力会社ID = IDConvertClass2My(C_PowerInfo.PowerCorpID.TOHOKU)
                ElseIf Me.rdoKansaiden.Checked Then
                    My.Settings.電力需給状況ファイルURL_関西 = txtTargetUrl.Text.Trim
                    My.Settings.でんき予報対象電力会社ID = IDConvertClass2My(C_PowerInfo.PowerCorpID.KANSAI)
                ElseIf Me.rdoQden.Checked Then
                    My.Settings.電力需給状況ファイルURL_九州 = txtTargetUrl.Text.Trim
                    My.Settings.でんき予報対象電力会社ID = IDConvertClass2My(C_PowerInfo.PowerCorpID.QSHUU)
                ElseIf Me.rdoCden.Checked Then
                    My.Settings.電力需給状況ファイルURL_中部 = txtTargetUrl.Text.Trim
                    My.Settings.でんき予報対象電力会社ID = IDConvertClass2My(C_PowerInfo.PowerCorpID.CHUBU)
                ElseIf Me.rdoHokuden.Checked Then
                    My.Settings.電力需給状況ファイルURL_北海道 = txtTargetUrl.Text.Trim
                    My.Settings.でんき予報対象電力会社ID = IDConvertClass2My(C_PowerInfo.PowerCorpID.HOKKAIDO)
                ElseIf Me.rdoRikuden.Checked Then
                    My.Settings.電力需給状況ファイルURL_北陸 = txtTargetUrl.Text.Trim
                    My.Settings.でんき予報対象電力会社ID = IDConvertClass2My(C_PowerInfo.PowerCorpID.HOKURIKU)
                ElseIf Me.rdoEnergia.Checked Then
                    My.Settings.電力需給状況ファイルURL_中国 = txtTargetUrl.Text.Trim
                    My.Settings.でんき予報対象電力会社ID = IDConvertClass2My(C_PowerInfo.PowerCorpID.CHUGOKU)
                ElseIf Me.rdoYonden.Checked Then
                    My.Settings.電力需給状況ファイルURL_四国 = txtTargetUrl.Text.Trim
                    My.Settings.でんき予報対象電力会社ID = IDConvertClass2My(C_PowerInfo.PowerCorpID.SHIKOKU)
                Else
                    My.Settings.でんき予報対象電力会社ID = IDConvertClass2My(C_PowerInfo.PowerCorpID.TOKYO)
                End If

                ' Save persists the in-memory My.Settings values; until then the assignments above
                ' last only for this run.
                My.Settings.Save()

                ' Shown modally with this form as owner, so the close continues only after the
                ' message form returns.
                Dim fac As New F_AutoCloseMessage()
                fac.lblMessage.Text = "保存しました"
                fac.ShowDialog(Me)

            End If
        End If
    End Sub

    ''' <summary>
    ''' Load order matters: the checkbox and radio button are set before the panel is enabled from
    ''' the checkbox state.
    ''' </summary>
    Private Sub F_PowerSync_Load(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles MyBase.Load

        cbxPowerSync.Checked = My.Settings.IsPowerSync
        ' Any stored ID that maps to none of the nine cases falls to Case Else and is shown as
        ' Tokyo.
        Select Case IDConvertMy2Class(My.Settings.でんき予報対象電力会社ID)
            Case C_PowerInfo.PowerCorpID.TOKYO
                ' Set explicitly because checking a button that is already checked raises no
                ' CheckedChanged, so rdo_CheckedChanged would not fill the text.
                txtTargetUrl.Text = My.Settings.電力需給状況ファイルURL
                rdoToden.Checked = True
            Case C_PowerInfo.PowerCorpID.TOHOKU
                txtTargetUrl.Text = My.Settings.電力需給状況ファイルURL_東北電
                rdoTohokuden.Checked = True
            Case C_PowerInfo.PowerCorpID.KANSAI
                txtTargetUrl.Text = My.Settings.電力需給状況ファイルURL_関西
                rdoKansaiden.Checked = True
            Case C_PowerInfo.PowerCorpID.QSHUU
                txtTargetUrl.Text = My.Settings.電力需給状況ファイルURL_九州
                rdoQden.Checked = True
            Case C_PowerInfo.PowerCorpID.CHUBU
                txtTargetUrl.Text = My.Settings.電力需給状況ファイルURL_中部
                rdoCden.Checked = True
            Case C_PowerInfo.PowerCorpID.HOKKAIDO
                txtTargetUrl.Text = My.Settings.電力需給状況ファイルURL_北海道
                rdoHokuden.Checked = True
            Case C_PowerInfo.PowerCorpID.HOKURIKU
                txtTargetUrl.Text = My.Settings.電力需給状況ファイルURL_北陸
                rdoRikuden.Checked = True
            Case C_PowerInfo.PowerCorpID.CHUGOKU
                txtTargetUrl.Text = My.Settings.電力需給状況ファイルURL_中国
                rdoEnergia.Checked = True
            Case C_PowerInfo.PowerCorpID.SHIKOKU
                txtTargetUrl.Text = My.Settings.電力需給状況ファイルURL_四国
                rdoYonden.Checked = True
            Case Else
                txtTargetUrl.Text = My.Settings.電力需給状況ファイルURL
                rdoToden.Checked = True
        End Select
        ' NumericUpDown raises ArgumentOutOfRangeException if the stored threshold lies outside
        ' the control's Minimum–Maximum range.
        numLimit.Value = My.Settings.需給連動電源OFF閾値
        ' Assigned directly because CheckedChanged fires only when the value actually changes from
        ' the designer default.
        pnlPowerSync.Enabled = cbxPowerSync.Checked
    End Sub

    ''' <summary>
    ''' Writes unconditionally, without comparing to the stored values first.
    ''' </summary>
    Private Sub btnSave_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnSave.Click
        My.Settings.IsPowerSync = cbxPowerSync.Checked
        My.Settings.需給連動電源OFF閾値 = numLimit.Value

        If Me.rdoToden.Checked Then
            My.Settings.電力需給状況ファイルURL = txtTargetUrl.Text.Trim
            My.Settings.でんき予報対象電力会社ID = IDConvertClass2My(C_PowerInfo.PowerCorpID.TOKYO)
        ElseIf Me.rdoTohokuden.Checked Then
            My.Settings.電力需給状況ファイルURL_東北電 = txtTargetUrl.Text.Trim
            My.Settings.でんき予報対象電力会社ID = IDConvertClass2My(C_PowerInfo.PowerCorpID.TOHOKU)
        ElseIf Me.rdoKansaiden.Checked Then
            My.Settings.電力需給状況ファイルURL_関西 = txtTargetUrl.Text.Trim
            My.Settings.でんき予報対象電力会社ID = IDConvertClass2My(C_PowerInfo.PowerCorpID.KANSAI)
        ElseIf Me.rdoQden.Checked Then
            My.Settings.電力需給状況ファイルURL_九州 = txtTargetUrl.Text.Trim
            My.Settings.でんき予報対象電力会社ID = IDConvertClass2My(C_PowerInfo.PowerCorpID.QSHUU)
        ElseIf Me.rdoCden.Checked Then
            My.Settings.電力需給状況ファイルURL_中部 = txtTargetUrl.Text.Trim
            My.Settings.でんき予報対象電力会社ID = IDConvertClass2My(C_PowerInfo.PowerCorpID.CHUBU)
        ElseIf Me.rdoHokuden.Checked Then
            My.Settings.電力需給状況ファイルURL_北海道 = txtTargetUrl.Text.Trim
            My.Settings.でんき予報対象電力会社ID = IDConvertClass2My(C_PowerInfo.PowerCorpID.HOKKAIDO)
        ElseIf Me.rdoYonden.Checked Then
            My.Settings.電力需給状況ファイルURL_四国 = txtTargetUrl.Text.Trim
            My.Settings.でんき予報対象電力会社ID = IDConvertClass2My(C_PowerInfo.PowerCorpID.SHIKOKU)
        ElseIf Me.rdoEnergia.Checked Then
            My.Settings.電力需給状況ファイルURL_中国 = txtTargetUrl.Text.Trim
            My.Settings.でんき予報対象電力会社ID = IDConvertClass2My(C_PowerInfo.PowerCorpID.CHUGOKU)
        Else
            My.Settings.電力需給状況ファイルURL_北陸 = txtTargetUrl.Text.Trim
            My.Settings.でんき予報対象電力会社ID = IDConvertClass2My(C_PowerInfo.PowerCorpID.HOKURIKU)
        End If

        ' The same Save call as in FormClosing; the later Close finds nothing changed and skips
        ' its prompt.
        My.Settings.Save()

        Dim fac As New F_AutoCloseMessage()
        fac.lblMessage.Text = "保存しました"
        fac.ShowDialog(Me)

        ' Triggers F_PowerSync_FormClosing, whose comparison now finds no difference.
        Me.Close()

    End Sub

    ''' <summary>
    ''' Greys out the company and threshold controls while demand linking is off; their values are
    ''' still saved either way.
    ''' </summary>
    Private Sub cbxPowerSync_CheckedChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles cbxPowerSync.CheckedChanged
        pnlPowerSync.Enabled = cbxPowerSync.Checked
    End Sub

    ''' <summary>
    ''' Fires twice per switch, once for the button losing its check and once for the one gaining
    ''' it. Both calls test the current checked state and so set the same text. Text typed for the
    ''' previous company is replaced by its stored URL without being saved.
    ''' </summary>
    Private Sub rdo_CheckedChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles rdoToden.CheckedChanged, rdoTohokuden.CheckedChanged, rdoKansaiden.CheckedChanged, rdoQden.CheckedChanged, rdoCden.CheckedChanged, rdoHokuden.CheckedChanged, rdoRikuden.CheckedChanged, rdoEnergia.CheckedChanged, rdoYonden.CheckedChanged
        If Me.rdoToden.Checked Then
            txtTargetUrl.Text = My.Settings.電力需給状況ファイルURL
        ElseIf Me.rdoTohokuden.Checked Then
            txtTargetUrl.Text = My.Settings.電力需給状況ファイルURL_東北電
        ElseIf Me.rdoKansaiden.Checked Then
            txtTargetUrl.Text = My.Settings.電力需給状況ファイルURL_関西
        ElseIf Me.rdoQden.Checked Then
            txtTargetUrl.Text = My.Settings.電力需給状況ファイルURL_九州
        ElseIf Me.rdoCden.Checked Then
            txtTargetUrl.Text = My.Settings.電力需給状況ファイルURL_中部
        ElseIf Me.rdoHokuden.Checked Then
            txtTargetUrl.Text = My.Settings.電力需給状況ファイルURL_北海道
        ElseIf Me.rdoRikuden.Checked Then
            txtTargetUrl.Text = My.Settings.電力需給状況ファイルURL_北陸
        ElseIf Me.rdoEnergia.Checked Then
            txtTargetUrl.Text = My.Settings.電力需給状況ファイルURL_中国
        ElseIf Me.rdoYonden.Checked Then
            txtTargetUrl.Text = My.Settings.電力需給状況ファイルURL_四国
        Else
            txtTargetUrl.Text = ""
        End If
    End Sub

End Class
