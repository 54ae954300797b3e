''' <summary>
''' Turns Gregorian dates, or 8- and 14-digit date strings, into Japanese era names and era years.
''' The era-name list is indexed by JapaneseCalendar.GetEra minus one, so its entries must match the
''' calendar's eras in count and order. Most methods compare the two counts first and return a
''' placeholder ("----", "--" or 0) when they differ. String overloads go through
''' ConvertString2Date, whose fallback value equals an unset Date and is treated as no date.
''' </summary>
Public Class C_Date

    Private _GengoList As New List(Of String)

    Public Sub New()

        _GengoList.Add("明治")
        _GengoList.Add("大正")
        _GengoList.Add("昭和")
        _GengoList.Add("平成")
        Dim Gengo As New System.Globalization.JapaneseCalendar
        ' The fifth era name is added only when the runtime calendar reports more than four eras,
        ' which keeps the list the same length as Eras.
        If Gengo.Eras.Length > 4 Then
            _GengoList.Add("令和")
        End If
    End Sub
    ''' <summary>
    ''' Names must be given oldest first, since position n-1 is read for era n.
    ''' </summary>
    Public Sub New(ByVal listGengo As List(Of String))
        For Each val As String In listGengo
            _GengoList.Add(val)
        Next
    End Sub
    ''年月日時間から元号つきの年を取り出し
    Public Function GetGengoAndYear(ByVal day As Date, Optional ByVal isZeroFix As Boolean = True) As String
        Dim _Value As Date = day
        Dim Gengo As New System.Globalization.JapaneseCalendar

        If Gengo.Eras.Length <> _GengoList.Count Then
            Return "----"
        End If

        If isZeroFix Then
            ' A date of 2019-04-30 falls in era 4, year 31, giving "平成31"; single-digit years are
            ' padded, so year 1 becomes "01".
            Return _GengoList(Gengo.GetEra(_Value) - 1) & Gengo.GetYear(_Value).ToString("00")
        Else
            Return _GengoList(Gengo.GetEra(_Value) - 1) & Gengo.GetYear(_Value).ToString
        End If


    End Function
    ''日付文字列から元号つきの年を取り出し
    Public Function GetGengoAndYear(ByVal day As String, Optional ByVal isZeroFix As Boolean = True) As String
        Dim Gengo As New System.Globalization.JapaneseCalendar

        If Gengo.Eras.Length <> _GengoList.Count Then
            Return "----"
        End If

        Dim _Value As DateTime = C_Date.ConvertString2Date(day)

        ' ConvertString2Date returns the unset Date for an unrecognised length, so this branch
        ' catches strings that are neither 8 nor 14 characters long.
        If Not _Value.Equals(Nothing) Then
            If isZeroFix Then
                Return _GengoList(Gengo.GetEra(_Value) - 1) & Gengo.GetYear(_Value).ToString("00")
            Else
                Return _GengoList(Gengo.GetEra(_Value) - 1) & Gengo.GetYear(_Value).ToString
            End If
        Else
            Return "----"
        End If

    End Function
    Public Function GetGengo(ByVal day As Date) As String
        Dim _Value As Date = day
        Dim Gengo As New System.Globalization.JapaneseCalendar

        If Gengo.Eras.Length <> _GengoList.Count Then
            Return "--"
        End If

        If Not _Value.Equals(Nothing) Then
            Return _GengoList(Gengo.GetEra(_Value) - 1)
        Else
            Return "--"
        End If


    End Function
    Public Function GetGengo(ByVal day As String) As String
        Dim Gengo As New System.Globalization.JapaneseCalendar

        If Gengo.Eras.Length <> _GengoList.Count Then
            Return "--"
        End If

        Dim _Value As Date = C_Date.ConvertString2Date(day)

        If Not _Value.Equals(Nothing) Then
            Return _GengoList(Gengo.GetEra(_Value) - 1)
        Else
            Return "--"
        End If


    End Function
    Public Function GetGengoYear(ByVal inDate As Date) As Integer
        Dim Gengo As New System.Globalization.JapaneseCalendar
        Return Gengo.GetYear(inDate)
    End Function

    Public Function GetGengoYear(ByVal strDate As String) As Integer
        Dim Gengo As New System.Globalization.JapaneseCalendar

        If Gengo.Eras.Length <> _GengoList.Count Then
            Return 0
        End If

        Return Gengo.GetYear(ConvertString2Date(strDate))
    End Function

    Shared Function ConvertString2Date(ByVal strDate As String) As Date
        Dim Gengo As New System.Globalization.JapaneseCalendar

        ' Strings are read as yyyyMMdd or yyyyMMddHHmmss, with 8-digit input given a time of
        ' 00:00:01; the first four digits go to the year argument of JapaneseCalendar.ToDateTime,
        ' which reads it as a year of the calendar's current era.
        Select Case strDate.Length()
            Case 8 '電話親フォーマット
                Return Gengo.ToDateTime(CInt(strDate.Substring(0, 4)), CInt(strDate.Substring(4, 2)), _
                                        CInt(strDate.Substring(6, 2)), 0, 0, 1, 0)
            Case 14
                Return Gengo.ToDateTime(CInt(strDate.Substring(0, 4)), CInt(strDate.Substring(4, 2)), _
                                        CInt(strDate.Substring(6, 2)), CInt(strDate.Substring(8, 2)), _
                                        CInt(strDate.Substring(10, 2)), CInt(strDate.Substring(12, 2)), 0)
            Case Else
                ' This literal has no date part, so it equals the default Date value that callers
                ' test with Equals(Nothing).
                Return #12:00:00 AM#
        End Select
    End Function

End Class
