Imports System.Reflection
Imports System.Windows.Forms
Imports GarvaNex.Common
Imports GarvaNex.Common.TcUserControl

Public Class CommonHelperTests
    Private Shared Function Item(display As String, value As Object) As ExComboBox.ListData
        Return New ExComboBox.ListData With {.ItemDisplay = display, .ItemValue = value}
    End Function

    ' Form1's address combos: the first item is selected when the list is set, SelectedText is the
    ' item's text (split on " " and used in SQL), SelectedValue its value, and a user's choice comes
    ' through ExSelectionChangeCommitted with the combo box as sender (Form1 tests TypeOf ComboBox).
    <Fact>
    Public Sub ExComboBoxSelectsByIndexAndValueAndPassesTheUsersChoiceOn()
        Using form As New Form(), ecmb As New ExComboBox()
            form.Controls.Add(ecmb)
            Dim senders As New List(Of Object)
            AddHandler ecmb.ExSelectionChangeCommitted, Sub(s, e) senders.Add(s)

            ecmb.ItemList = New ArrayList From {Item("千代田区 1", "1"), Item("中央区 2", "2"), Item("港区 3", 3)}
            Dim box As ComboBox = CType(ecmb.Controls(0), ComboBox)
            Assert.Equal(0, ecmb.SelectedIndex)
            Assert.Equal("千代田区 1", ecmb.SelectedText)
            Assert.Equal("千代田区 1", box.Text)
            Assert.Equal("1", ecmb.SelectedValue)

            ecmb.SelectedValue = 3
            Assert.Equal(2, ecmb.SelectedIndex)
            Assert.Equal("港区", ecmb.SelectedText.Split(" "c)(0))
            ecmb.SelectedValue = "{no-such-guid}"
            Assert.Equal(-1, ecmb.SelectedIndex)
            Assert.Equal("", ecmb.SelectedText)
            Assert.Null(ecmb.SelectedValue)

            box.SelectedIndex = 1
            GetType(ComboBox).GetMethod("OnSelectionChangeCommitted", BindingFlags.NonPublic Or BindingFlags.Instance).Invoke(box, {EventArgs.Empty})
            Assert.Same(box, Assert.Single(senders))
            Assert.Equal("2", ecmb.SelectedValue)

            ecmb.ItemList = New ArrayList
            Assert.Equal(-1, ecmb.SelectedIndex)
        End Using
    End Sub

    ' F_AddressHandInput's length checks count Shift_JIS bytes: two per full-width character.
    <Fact>
    Public Sub ByteLengthCountsShiftJisBytes()
        Assert.Equal(6, C_ByteLength.GetByteLength("東京都", C_ByteLength.CHAR_CODE.SJIS))
        Assert.Equal(4, C_ByteLength.GetByteLength("A1ｱ-", C_ByteLength.CHAR_CODE.SJIS))
    End Sub

    ' Server names, accounts and addresses go through Null2Space: text stays, only Nothing/DBNull
    ' become "" (C_ValueConverter's blanks non-numeric text).
    <Fact>
    Public Sub StringNull2SpaceKeepsText()
        Assert.Equal("pop.example.jp", C_StringConverter.Null2Space("pop.example.jp"))
        Assert.Equal("千代田区", TcUtilClass.StringConvert.Null2Space("千代田区"))
        Assert.Equal("", C_StringConverter.Null2Space(DBNull.Value))
    End Sub
End Class
