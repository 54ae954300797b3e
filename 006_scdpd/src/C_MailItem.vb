' Builds a list row from a mail's headers, with date, sender and subject as its columns.
Imports DRADETEC

Public Class C_MailItem
    Inherits ListViewItem
    '	//メールデータ
    Public MailData As Net.MailData
    '	/// <summary>
    '	/// コンストラクタ
    '	/// </summary>
    '	/// <param name="MailData">対象メールデータ</param>
    Public Sub New(ByVal MailData As Net.MailData)
        ' MailData is kept even if the header read fails, leaving a row without text or columns.
        Me.MailData = MailData
        '		//ヘッダ情報取得
        If Me.MailData.ReadHeader() = False Then
            '			//★ヘッダー読み込み失敗
            Exit Sub
        End If
        Dim Reader As New Reader.MailReader(Me.MailData.HeaderStream, False)
        ' Text fills the first column; the two SubItems follow in order.
        Me.Text = (New Reader.Header.DateTime(Reader)).Value.ToString("yyyy/MM/dd HH:mm")
        Me.SubItems.Add(Reader.HeaderCollection("From"))
        Me.SubItems.Add(Reader.HeaderCollection("Subject"))
    End Sub
End Class
