' Holds the latest supply-and-demand figures for nine PowerCorpID values and turns them into
' display text, colours and ranks. InitPowerCorpData downloads one id's Shift_JIS text file from a
' URL kept in the application settings and splits it into rows on carriage returns. It then fills
' that id's slot in the shared _PowerInfo array with capacity, expected peak, time bands,
' messages, and the newest and previous usage readings. Every other instance method only reads
' that slot, so InitPowerCorpData must run for an id before its figures mean anything; until then
' the slot holds zeros and Nothing strings. GetCorpName is shared and needs no loaded data.
Imports System.IO
Imports System.Text
Imports GarvaNex.Common
Public Class C_PowerInfo

    ''' <summary>
    ''' 電力会社ID
    ''' </summary>
    Public Enum PowerCorpID
        ''' <summary>
        ''' Each value is also the index of its slot in _PowerInfo, which has nine elements numbered
        ''' 0 to 8, so adding an id needs the array bound raised with it.
        ''' </summary>
        TOKYO = 0
        TOHOKU = 1
        KANSAI = 2
        QSHUU = 3
        CHUBU = 4
        HOKKAIDO = 5
        SHIKOKU = 6
        HOKURIKU = 7
        CHUGOKU = 8
    End Enum

    ''' <summary>
    ''' 名前種別
    ''' </summary>
    Public Enum NameType
        ''' <summary>
        ''' Chooses the wording GetCorpName returns; the 2 variants pad shorter names with a
        ''' full-width space and NICNAME gives a Latin-letter code.
        ''' </summary>
        LONGNAME = 0
        LONGNAME2 = 1
        SHORTNAME = 2
        SHORTNAME2 = 3
        NAMEONLY = 4
        NAMEONLY2 = 5
        NICNAME = 6
    End Enum

    Public Enum YohoRank
        ''' <summary>
        ''' N means no capacity figure was loaded; A to D follow the percent bands used across this
        ''' class: below 90, below 95, up to 97, and above 97.
        ''' </summary>
        N = 0
        A = 1
        B = 2
        C = 3
        D = 4
    End Enum

    ''' <summary>
    ''' One id's loaded state. Fields without the T suffix feed the today-facing methods. The T
    ''' fields are filled only when the downloaded message is longer than five characters, and they
    ''' feed GetTomorrowMax and the isToday False paths.
    ''' </summary>
    Public Structure ST_PowerInfo
        ''' <summary>
        ''' NowValue is the newest positive reading found by scanning the data rows backwards;
        ''' OldValue is taken from the row just above it.
        ''' </summary>
        Public NowValue As Integer
        Public MaxValue As Integer
        Public OldValue As Integer
        Public ExpectValue As Integer
        Public TimeZone As String
        Public MaxKeepTimeZone As String
        Public YohoDay As String
        Public YohoTime As String
        Public Message_J As String
        Public Message_E As String

        Public MaxValueT As Integer
        Public ExpectValueT As Integer
        Public TimeZoneT As String
        Public MaxKeepTimeZoneT As String
        Public YohoDayT As String
        Public YohoTimeT As String
    End Structure

    ''' <summary>
    ''' Slots 0 to 8, one per PowerCorpID; the structure elements are updated in place through the
    ''' array index.
    ''' </summary>
    Private _PowerInfo(8) As ST_PowerInfo

    ''' <summary>
    ''' Because ST_PowerInfo is a structure, the caller receives a copy, so changing it does not
    ''' alter the stored slot.
    ''' </summary>
    Public ReadOnly Property PowerInfo(ByVal id As PowerCorpID) As ST_PowerInfo
        Get
            Return _PowerInfo(id)
        End Get
    End Property

    ''' <summary>
    ''' Builds the message pair from the ratio of ExpectValue to MaxValue when the file gave none of
    ''' its own; the leading digit 1 to 4 before the comma matches YohoRank A to D.
    ''' </summary>
    Private Sub SetTodayMessage(ByVal id As PowerCorpID)
        ' An expected value of 0 means nothing usable was parsed, so the no-data text is stored at
        ' level 1 and no ratio is taken.
        If _PowerInfo(id).ExpectValue = 0 Then
            _PowerInfo(id).Message_J = "1,データなし"
            _PowerInfo(id).Message_E = "1,No Data."

            Exit Sub
        End If

        ' The ratio is rounded to two decimals before scaling, so the percent is a whole number.
        ' For example, 4500/5000 gives 0.90 and so 90, which misses the first band and lands in
        ' level 2. Likewise 4860/5000 gives 0.97 and 97, which is level 3 because the third test
        ' is inclusive.
        Dim iPerc As Integer = CInt(Math.Round(_PowerInfo(id).ExpectValue / _PowerInfo(id).MaxValue, 2) * 100)

        If iPerc < 90 Then
            _PowerInfo(id).Message_J = "1,本日の、最大電力需給予想です。安定的です。"
            _PowerInfo(id).Message_E = "1,It is the maximum electric power supply and demand expectation today. It is stable."
        ElseIf iPerc < 95 Then
            _PowerInfo(id).Message_J = "2,本日の、最大電力需給予想です。やや厳しいです。"
            _PowerInfo(id).Message_E = "2,It is the maximum electric power supply and demand expectation today. It is slightly severe."

        ElseIf iPerc <= 97 Then
            _PowerInfo(id).Message_J = "3,本日の、最大電力需給予想です。厳しいです。"
            _PowerInfo(id).Message_E = "3,It is the maximum electric power supply and demand expectation today. It is a tough going."

        Else
            _PowerInfo(id).Message_J = "4,本日の、最大電力需給予想です。非常に厳しいです。"
            _PowerInfo(id).Message_E = "4,It is the maximum electric power supply and demand expectation today. It is a very severe situation."

        End If
    End Sub

    ''' <summary>
    ''' Resets every field of the slot to 0 or an empty string; used when no URL is configured, so
    ''' figures from an earlier load do not linger.
    ''' </summary>
    Private Sub InitData(ByVal id As PowerCorpID)
        _PowerInfo(id).NowValue = 0
        _PowerInfo(id).ExpectValue = 0
        _PowerInfo(id).ExpectValueT = 0
        _PowerInfo(id).MaxKeepTimeZone = ""
        _PowerInfo(id).MaxKeepTimeZoneT = ""
        _PowerInfo(id).MaxValue = 0
        _PowerInfo(id).MaxValueT = 0
        _PowerInfo(id).OldValue = 0
        _PowerInfo(id).Message_E = ""
        _PowerInfo(id).Message_J = ""
        _PowerInfo(id).TimeZone = ""
        _PowerInfo(id).TimeZoneT = ""
        _PowerInfo(id).YohoDay = ""
        _PowerInfo(id).YohoDayT = ""
        _PowerInfo(id).YohoTime = ""
        _PowerInfo(id).YohoTimeT = ""
    End Sub

    ''' <summary>
    ''' Downloads and parses one id's file, then finds the newest and previous readings. Any
    ''' exception, such as a failed request or a row index past the end of the file, is caught and
    ''' ignored, leaving whatever fields were already written.
    ''' </summary>
    Public Sub InitPowerCorpData(ByVal id As PowerCorpID)
        Dim stRead As StreamReader = Nothing
        Dim response As System.Net.HttpWebResponse = Nothing
        Try
            Dim request As System.Net.HttpWebRequest = Nothing

            ' Each id has its own settings entry; an empty entry resets the slot and returns
            ' before any request is made.
            Select Case id
                Case PowerCorpID.TOKYO
                    If My.Settings.電力需給状況ファイルURL = "" Then
                        InitData(id)
                        Return
                    End If
                    request = System.Net.WebRequest.Create(My.Settings.電力需給状況ファイルURL)

                Case PowerCorpID.TOHOKU
                    If My.Settings.電力需給状況ファイルURL_東北電 = "" Then
                        InitData(id)
                        Return
                    End If

                    request = System.Net.WebRequest.Create(My.Settings.電力需給状況ファイルURL_東北電)


                Case PowerCorpID.KANSAI
                    If My.Settings.電力需給状況ファイルURL_関西 = "" Then
                        InitData(id)
                        Return
                    End If

                    request = System.Net.WebRequest.Create(My.Settings.電力需給状況ファイルURL_関西)

                Case PowerCorpID.QSHUU
                    If My.Settings.電力需給状況ファイルURL_九州 = "" Then
                        InitData(id)
                        Return
                    End If

                    ' The configured URL may contain the literal text yyyyMMdd, which is replaced
                    ' by today's local date in that eight-digit form so that a dated file is
                    ' fetched.
                    request = System.Net.WebRequest.Create(My.Settings.電力需給状況ファイルURL_九州.Replace("yyyyMMdd", Now.ToString("yyyyMMdd")))

                Case PowerCorpID.CHUBU
                    If My.Settings.電力需給状況ファイルURL_中部 = "" Then
                        InitData(id)
                        Return
                    End If

                    request = System.Net.WebRequest.Create(My.Settings.電力需給状況ファイルURL_中部)

                Case PowerCorpID.HOKKAIDO
                    If My.Settings.電力需給状況ファイルURL_北海道 = "" Then
                        InitData(id)
                        Return
                    End If

                    request = System.Net.WebRequest.Create(My.Settings.電力需給状況ファイルURL_北海道)

                Case PowerCorpID.CHUGOKU
                    If My.Settings.電力需給状況ファイルURL_中国 = "" Then
                        InitData(id)
                        Return
                    End If

                    request = System.Net.WebRequest.Create(My.Settings.電力需給状況ファイルURL_中国)

                Case PowerCorpID.SHIKOKU
                    If My.Settings.電力需給状況ファイルURL_四国 = "" Then
                        InitData(id)
                        Return
                    End If

                    request = System.Net.WebRequest.Create(My.Settings.電力需給状況ファイルURL_四国)

                Case PowerCorpID.HOKURIKU
                    If My.Settings.電力需給状況ファイルURL_北陸 = "" Then
                        InitData(id)
                        Return
                    End If

                    request = System.Net.WebRequest.Create(My.Settings.電力需給状況ファイルURL_北陸)


                ' Reached only for values outside the named ids; it uses the same settings entry
                ' as TOKYO.
                Case Else
                    If My.Settings.電力需給状況ファイルURL = "" Then
                        InitData(id)
                        Return
                    End If

                    request = System.Net.WebRequest.Create(My.Settings.電力需給状況ファイルURL)

            End Select

            ' GetResponse raises a WebException for HTTP error statuses, which goes straight to
            ' the Catch without a dialog; the two checks below handle the other outcomes.
            response = request.GetResponse()

            ' Both failures below show a modal auto-closing notice containing the id and return
            ' with the slot unchanged.
            If response Is Nothing Then
                Dim msg As New F_AutoCloseMessage
                msg.lblMessage.Text = "WEB取得失敗(" & id & ")"
                msg.ShowDialog()
                Return
            End If

            If response.StatusCode <> System.Net.HttpStatusCode.OK Then
                Dim msg As New F_AutoCloseMessage
                msg.lblMessage.Text = "サーバエラー(" & id & ")"
                msg.ShowDialog()
                Return

            End If

            ' The body is always decoded as Shift_JIS, whatever charset the server declares.
            Dim myEnc As Encoding = System.Text.Encoding.GetEncoding("shift_jis")

            Dim st As Stream = response.GetResponseStream()

            stRead = New StreamReader(st, myEnc)

            Dim retStr As String = stRead.ReadToEnd

            ' Splitting on carriage return alone leaves the line feed of CRLF text at the start of
            ' the next row, so an empty line becomes a one-character row.
            Dim strArray() As String = retStr.Split(Chr(13))

            ' Parses the header rows. Each group picks its message row and figure rows by its own
            ' index constants, and the message length decides the layout. With more than five
            ' characters, the file carries its own message and the tomorrow rows. Otherwise rows 2
            ' and 5 hold today's capacity and expected peak, and SetTodayMessage writes the
            ' message.
            Select Case id
                Case PowerCorpID.TOKYO, PowerCorpID.TOHOKU, PowerCorpID.HOKURIKU, PowerCorpID.CHUGOKU

                    _PowerInfo(id).Message_J = C_StringConverter.Null2Space(strArray(MESSAGEIDX_J))
                    _PowerInfo(id).Message_E = C_StringConverter.Null2Space(strArray(MESSAGEIDX_E))

                    ' In this layout the today fields and the T fields get the same values from
                    ' the same rows, while YohoDay and YohoTime keep their earlier contents and
                    ' only the T versions are set.
                    If _PowerInfo(id).Message_J.Length > 5 Then
                        _PowerInfo(id).MaxValue = C_ValueConverter.Null2Int0(strArray(MAXTOMORROWPOWER_IDX).Split(",")(0))
                        _PowerInfo(id).ExpectValue = C_ValueConverter.Null2Int0(strArray(MAXTOMORROWEXPECT_IDX).Split(",")(0))
                        _PowerInfo(id).TimeZone = C_StringConverter.Null2Space(strArray(MAXTOMORROWEXPECT_IDX).Split(",")(1))
                        _PowerInfo(id).MaxKeepTimeZone = C_StringConverter.Null2Space(strArray(MAXTOMORROWPOWER_IDX).Split(",")(1))
                        _PowerInfo(id).MaxValueT = C_ValueConverter.Null2Int0(strArray(MAXTOMORROWPOWER_IDX).Split(",")(0))
                        _PowerInfo(id).ExpectValueT = C_ValueConverter.Null2Int0(strArray(MAXTOMORROWEXPECT_IDX).Split(",")(0))
                        _PowerInfo(id).TimeZoneT = C_StringConverter.Null2Space(strArray(MAXTOMORROWEXPECT_IDX).Split(",")(1))
                        _PowerInfo(id).MaxKeepTimeZoneT = C_StringConverter.Null2Space(strArray(MAXTOMORROWPOWER_IDX).Split(",")(1))
                        _PowerInfo(id).YohoDayT = C_StringConverter.Null2Space(strArray(MAXTOMORROWPOWER_IDX).Split(",")(2))
                        _PowerInfo(id).YohoTimeT = C_StringConverter.Null2Space(strArray(MAXTOMORROWPOWER_IDX).Split(",")(3))
                    Else
                        ' Row 2 fields 0 to 3 give the capacity, its time band, the day and the
                        ' time; row 5 fields 0 and 1 give the expected peak and its band. The T
                        ' fields are not touched here and keep whatever an earlier load left.
                        _PowerInfo(id).MaxValue = C_ValueConverter.Null2Int0(strArray(2).Split(",")(0))
                        _PowerInfo(id).ExpectValue = C_ValueConverter.Null2Int0(strArray(5).Split(",")(0))
                        _PowerInfo(id).TimeZone = C_StringConverter.Null2Space(strArray(5).Split(",")(1))
                        _PowerInfo(id).MaxKeepTimeZone = C_StringConverter.Null2Space(strArray(2).Split(",")(1))
                        _PowerInfo(id).YohoDay = C_StringConverter.Null2Space(strArray(2).Split(",")(2))
                        _PowerInfo(id).YohoTime = C_StringConverter.Null2Space(strArray(2).Split(",")(3))
                        ' Must come after ExpectValue and MaxValue are set, since it reads both
                        ' and overwrites the messages just taken from the file.
                        SetTodayMessage(id)
                    End If

                Case PowerCorpID.KANSAI

                    _PowerInfo(PowerCorpID.KANSAI).Message_J = C_StringConverter.Null2Space(strArray(MESSAGEIDX_J_KEPCO))
                    ' This group reads no English message row, so Message_E is always emptied.
                    _PowerInfo(PowerCorpID.KANSAI).Message_E = ""
                    If _PowerInfo(PowerCorpID.KANSAI).Message_J.Length > 5 Then

                        _PowerInfo(PowerCorpID.KANSAI).MaxValue = C_ValueConverter.Null2Int0(strArray(MAXTOMORROWPOWER_IDX_KEPCO).Split(",")(0))
                        _PowerInfo(PowerCorpID.KANSAI).ExpectValue = C_ValueConverter.Null2Int0(strArray(MAXTOMORROWEXPECT_IDX_KEPCO).Split(",")(0))
                        _PowerInfo(PowerCorpID.KANSAI).TimeZone = C_StringConverter.Null2Space(strArray(MAXTOMORROWEXPECT_IDX_KEPCO).Split(",")(1))
                        _PowerInfo(PowerCorpID.KANSAI).MaxKeepTimeZone = C_StringConverter.Null2Space(strArray(MAXTOMORROWPOWER_IDX_KEPCO).Split(",")(1))
                        _PowerInfo(PowerCorpID.KANSAI).MaxValueT = C_ValueConverter.Null2Int0(strArray(MAXTOMORROWPOWER_IDX_KEPCO).Split(",")(0))
                        _PowerInfo(PowerCorpID.KANSAI).ExpectValueT = C_ValueConverter.Null2Int0(strArray(MAXTOMORROWEXPECT_IDX_KEPCO).Split(",")(0))
                        _PowerInfo(PowerCorpID.KANSAI).TimeZoneT = C_StringConverter.Null2Space(strArray(MAXTOMORROWEXPECT_IDX_KEPCO).Split(",")(1))
                        _PowerInfo(PowerCorpID.KANSAI).MaxKeepTimeZoneT = C_StringConverter.Null2Space(strArray(MAXTOMORROWPOWER_IDX_KEPCO).Split(",")(1))

                        ' YohoDayT and YohoTimeT come from fields 2 and 3 of the same row as
                        ' MaxValueT.
                        _PowerInfo(id).YohoDayT = C_StringConverter.Null2Space(strArray(MAXTOMORROWPOWER_IDX_KEPCO).Split(",")(2))
                        _PowerInfo(id).YohoTimeT = C_StringConverter.Null2Space(strArray(MAXTOMORROWPOWER_IDX_KEPCO).Split(",")(3))
                    Else
                        _PowerInfo(PowerCorpID.KANSAI).MaxValue = C_ValueConverter.Null2Int0(strArray(2).Split(",")(0))
                        _PowerInfo(PowerCorpID.KANSAI).ExpectValue = C_ValueConverter.Null2Int0(strArray(5).Split(",")(0))
                        _PowerInfo(PowerCorpID.KANSAI).TimeZone = C_StringConverter.Null2Space(strArray(5).Split(",")(1))
                        _PowerInfo(PowerCorpID.KANSAI).MaxKeepTimeZone = C_StringConverter.Null2Space(strArray(2).Split(",")(1))
                        _PowerInfo(id).YohoDay = C_StringConverter.Null2Space(strArray(2).Split(",")(2))
                        _PowerInfo(id).YohoTime = C_StringConverter.Null2Space(strArray(2).Split(",")(3))
                        SetTodayMessage(id)

                    End If


                ' These ids read no message row: the messages are cleared first, so the length
                ' test falls to the Else branch and the figures come from rows 2 and 5.
                Case PowerCorpID.QSHUU, PowerCorpID.HOKKAIDO, PowerCorpID.SHIKOKU

                    _PowerInfo(id).Message_J = ""
                    _PowerInfo(id).Message_E = ""

                    If _PowerInfo(id).Message_J.Length > 5 Then
                        _PowerInfo(id).MaxValue = 0
                        _PowerInfo(id).ExpectValue = 0
                        _PowerInfo(id).TimeZone = ""
                        _PowerInfo(id).MaxKeepTimeZone = ""
                        _PowerInfo(id).MaxValueT = 0
                        _PowerInfo(id).ExpectValueT = 0
                        _PowerInfo(id).TimeZoneT = ""
                        _PowerInfo(id).MaxKeepTimeZoneT = ""
                        _PowerInfo(id).YohoDayT = ""
                        _PowerInfo(id).YohoTimeT = ""
                    Else
                        _PowerInfo(id).MaxValue = C_ValueConverter.Null2Int0(strArray(2).Split(",")(0))
                        _PowerInfo(id).ExpectValue = C_ValueConverter.Null2Int0(strArray(5).Split(",")(0))
                        _PowerInfo(id).TimeZone = C_StringConverter.Null2Space(strArray(5).Split(",")(1))

                        If id = PowerCorpID.HOKKAIDO Then
                            _PowerInfo(id).MaxKeepTimeZone = C_ValueConverter.Null2Int0(strArray(2).Split(",")(1))
                        Else
                            _PowerInfo(id).MaxKeepTimeZone = C_StringConverter.Null2Space(strArray(2).Split(",")(1))
                        End If

                        _PowerInfo(id).YohoDay = C_StringConverter.Null2Space(strArray(2).Split(",")(2))
                        _PowerInfo(id).YohoTime = C_StringConverter.Null2Space(strArray(2).Split(",")(3))
                        SetTodayMessage(id)

                    End If

                ' Same two layouts as the default group, but with its own message and tomorrow-row
                ' constants, including an English message row.
                Case PowerCorpID.CHUBU

                    _PowerInfo(PowerCorpID.CHUBU).Message_J = C_StringConverter.Null2Space(strArray(MESSAGEIDX_J_CEPCO))
                    _PowerInfo(PowerCorpID.CHUBU).Message_E = C_StringConverter.Null2Space(strArray(MESSAGEIDX_E_CEPCO))

                    If _PowerInfo(PowerCorpID.CHUBU).Message_J.Length > 5 Then
                        _PowerInfo(PowerCorpID.CHUBU).MaxValue = C_ValueConverter.Null2Int0(strArray(MAXTOMORROWPOWER_IDX_CEPCO).Split(",")(0))
                        _PowerInfo(PowerCorpID.CHUBU).ExpectValue = C_ValueConverter.Null2Int0(strArray(MAXTOMORROWEXPECT_IDX_CEPCO).Split(",")(0))
                        _PowerInfo(PowerCorpID.CHUBU).TimeZone = C_StringConverter.Null2Space(strArray(MAXTOMORROWEXPECT_IDX_CEPCO).Split(",")(1))
                        _PowerInfo(PowerCorpID.CHUBU).MaxKeepTimeZone = C_StringConverter.Null2Space(strArray(MAXTOMORROWPOWER_IDX_CEPCO).Split(",")(1))
                        _PowerInfo(PowerCorpID.CHUBU).MaxValueT = C_ValueConverter.Null2Int0(strArray(MAXTOMORROWPOWER_IDX_CEPCO).Split(",")(0))
                        _PowerInfo(PowerCorpID.CHUBU).ExpectValueT = C_ValueConverter.Null2Int0(strArray(MAXTOMORROWEXPECT_IDX_CEPCO).Split(",")(0))
                        _PowerInfo(PowerCorpID.CHUBU).TimeZoneT = C_StringConverter.Null2Space(strArray(MAXTOMORROWEXPECT_IDX_CEPCO).Split(",")(1))
                        _PowerInfo(PowerCorpID.CHUBU).MaxKeepTimeZoneT = C_StringConverter.Null2Space(strArray(MAXTOMORROWPOWER_IDX_CEPCO).Split(",")(1))

                        _PowerInfo(id).YohoDayT = C_StringConverter.Null2Space(strArray(MAXTOMORROWPOWER_IDX_CEPCO).Split(",")(2))
                        _PowerInfo(id).YohoTimeT = C_StringConverter.Null2Space(strArray(MAXTOMORROWPOWER_IDX_CEPCO).Split(",")(3))

                    Else
                        _PowerInfo(PowerCorpID.CHUBU).MaxValue = C_ValueConverter.Null2Int0(strArray(2).Split(",")(0))
                        _PowerInfo(PowerCorpID.CHUBU).ExpectValue = C_ValueConverter.Null2Int0(strArray(5).Split(",")(0))
                        _PowerInfo(PowerCorpID.CHUBU).TimeZone = C_StringConverter.Null2Space(strArray(5).Split(",")(1))
                        _PowerInfo(PowerCorpID.CHUBU).MaxKeepTimeZone = C_StringConverter.Null2Space(strArray(2).Split(",")(1))

                        _PowerInfo(id).YohoDay = C_StringConverter.Null2Space(strArray(2).Split(",")(2))
                        _PowerInfo(id).YohoTime = C_StringConverter.Null2Space(strArray(2).Split(",")(3))
                        SetTodayMessage(id)

                    End If


            End Select

            Dim end_row As Integer = 31

            Dim start_row As Integer = 0

            ' By default the scan starts at the last row of the file. Each group sets the first
            ' row that holds readings, and CHUBU also caps the scan at a fixed last row, so rows
            ' after it are ignored.
            Dim max_row As Integer = strArray.Length - 1

            Select Case id
                Case PowerCorpID.KANSAI
                    start_row = PDATAIDX_KANSAI_START
                Case PowerCorpID.QSHUU
                    start_row = PDATAIDX_Q_START
                Case PowerCorpID.CHUBU
                    start_row = PDATAIDX_C_START
                    max_row = PDATAIDX_C_END
                Case PowerCorpID.HOKKAIDO
                    start_row = PDATAIDX_H_START
                Case PowerCorpID.SHIKOKU
                    start_row = PDATAIDX_Y_START
                Case Else
                    start_row = PDATAIDX_START
            End Select

            ' Walks upward from the bottom to find the newest row whose third comma field is
            ' positive; that row gives NowValue and the row above gives OldValue. For example, if
            ' the last two data rows read 3850 and then 3900, followed by an empty line, the empty
            ' line is skipped, 3900 becomes NowValue and 3850 becomes OldValue.
            For i As Integer = max_row To start_row Step -1

                ' Length 1 or less covers the empty tail after the final carriage return and the
                ' lone line feed left from a blank CRLF line.
                If strArray(i).Length <= 1 Then
                    Continue For
                End If

                Dim aryV() As String = strArray(i).Split(",")

                ' A row with fewer than three fields counts as zero, and the scan moves on to the
                ' row above.
                If aryV.Length < 3 Then
                    _PowerInfo(id).NowValue = 0
                Else
                    _PowerInfo(id).NowValue = C_ValueConverter.Null2Int0(aryV(2))
                End If


                ' If no positive row is found, the loop ends with NowValue holding the last
                ' non-positive value read and OldValue unchanged.
                If _PowerInfo(id).NowValue > 0 Then
                    ' When the newest reading is on the first data row there is no earlier row to
                    ' compare, so OldValue keeps its previous value.
                    If i - 1 < start_row Then
                        Exit For
                    End If
                    ' The row above is used as is, without the blank-row skip, so a short row
                    ' there gives an OldValue of 0 and GetUpDown then shows a dash.
                    aryV = strArray(i - 1).Split(",")
                    If aryV.Length < 3 Then
                        _PowerInfo(id).OldValue = 0
                    Else
                        _PowerInfo(id).OldValue = C_ValueConverter.Null2Int0(aryV(2))
                    End If
                    Exit For
                End If
            Next

            stRead.Close()
        Catch ex As Exception
        Finally
            ' Runs on every exit path, including the early Returns after the dialogs, so the
            ' reader and response are released whenever they were obtained.
            If stRead IsNot Nothing Then stRead.Close()
            If response IsNot Nothing Then response.Close()
        End Try
    End Sub

    ''' <summary>
    ''' Returns the loaded TimeZone text of the given id, falling back to TOKYO for values outside
    ''' the named ids; the text is Nothing before any load and empty after a reset.
    ''' </summary>
    Public Function GetMaxTimeZone(ByVal id As PowerCorpID) As String
        Try
            Dim time_zone As String = ""
            Select Case id
                Case PowerCorpID.TOKYO
                    time_zone = _PowerInfo(PowerCorpID.TOKYO).TimeZone
                Case PowerCorpID.TOHOKU
                    time_zone = _PowerInfo(PowerCorpID.TOHOKU).TimeZone

                Case PowerCorpID.KANSAI
                    time_zone = _PowerInfo(PowerCorpID.KANSAI).TimeZone
                Case PowerCorpID.QSHUU
                    time_zone = _PowerInfo(PowerCorpID.QSHUU).TimeZone
                Case PowerCorpID.CHUBU
                    time_zone = _PowerInfo(PowerCorpID.CHUBU).TimeZone
                Case PowerCorpID.HOKKAIDO
                    time_zone = _PowerInfo(PowerCorpID.HOKKAIDO).TimeZone
                Case PowerCorpID.SHIKOKU
                    time_zone = _PowerInfo(PowerCorpID.SHIKOKU).TimeZone
                Case PowerCorpID.CHUGOKU
                    time_zone = _PowerInfo(PowerCorpID.CHUGOKU).TimeZone
                Case PowerCorpID.HOKURIKU
                    time_zone = _PowerInfo(PowerCorpID.HOKURIKU).TimeZone
                Case Else
                    time_zone = _PowerInfo(PowerCorpID.TOKYO).TimeZone
            End Select
            Return time_zone

        Catch ex As Exception
            Return ""
        End Try
    End Function
    ''' <summary>
    ''' Gives the start hour of the peak band as text: the part before the full-width tilde, cut at
    ''' the first colon, so 17:00～18:00 yields 17. An empty or never-loaded band gives an empty
    ''' string, since VB compares Nothing as equal to an empty string.
    ''' </summary>
    Public Function GetMaxTimeZoneStartTime(ByVal id As PowerCorpID) As String

        Try
            Dim t_maxtime As String = GetMaxTimeZone(id)

            If t_maxtime = "" Then
                Return ""
            End If

            Dim arr() As String = t_maxtime.Split("～")

            Dim v As String = arr(0).Split(":")(0)

            Return v

        Catch ex As Exception
            Return ""
        End Try


    End Function
    ''' <summary>
    ''' Gives the end hour of the peak band as text, so 17:00～18:00 yields 18. Without a tilde the
    ''' band is taken as one hour long: 9:00 yields 10, and 8:00 yields 09 through the two-digit
    ''' format. Text that CInt cannot read throws, and the exception is turned into an empty string.
    ''' </summary>
    Public Function GetMaxTimeZoneEndTime(ByVal id As PowerCorpID) As String

        Try

            Dim t_maxtime As String = GetMaxTimeZone(id)

            If t_maxtime = "" Then
                Return ""
            End If

            Dim arr() As String = t_maxtime.Split("～")

            Dim v As String = ""

            If arr.Length > 1 Then
                v = arr(1).Split(":")(0)
            Else
                v = (CInt(arr(0).Split(":")(0)) + 1).ToString("00")
            End If

            Return v

        Catch ex As Exception
            Return ""
        End Try

    End Function

    ''' <summary>
    ''' True when the current local hour lies inside the loaded peak band, start inclusive and end
    ''' exclusive; for 17:00～18:00 it holds from 17:00 through 17:59. A missing start or end hour,
    ''' or one CInt cannot read, gives False.
    ''' </summary>
    Function IsNowPeekTime(ByVal id As PowerCorpID) As Boolean

        Try


            Dim t_now As Date = Now

            Dim nowHH As Integer
            Dim endHH As Integer

            Dim t_sttime As String = GetMaxTimeZoneStartTime(id)

            If t_sttime = "" Then
                Return False
            End If
            nowHH = CInt(t_sttime)

            Dim t_endtime As String = GetMaxTimeZoneEndTime(id)

            If t_endtime = "" Then
                Return False
            End If

            endHH = CInt(t_endtime)

            If nowHH <= t_now.Hour And t_now.Hour < endHH Then
                Return True
            Else
                Return False
            End If

        Catch ex As Exception
            Return False
        End Try

    End Function

    ''' <summary>
    ''' Picks the usage colour from NowValue over MaxValue as a percent, rounded to one decimal
    ''' through a string round trip, using the same 90, 95 and 97 bands as the forecast. For
    ''' example, 4750/5000 is 95.0, which is not below 95 but is at most 97, so it gets the third
    ''' colour. No reading, or any exception during the calculation, gives LightGreen.
    ''' </summary>
    Function GetNowPercentColor(ByVal id As PowerCorpID) As Color

        Try

            If _PowerInfo(id).NowValue = 0 Then
                Return Color.LightGreen
            End If

            Dim t_val As Double = _PowerInfo(id).NowValue / _PowerInfo(id).MaxValue * 100

            Dim n As Decimal = CDec(t_val.ToString("#0.0"))

            Select Case n
                Case Is < 90
                    Return Color.FromArgb(M_Define.MESSAGE_C1(0), M_Define.MESSAGE_C1(1), M_Define.MESSAGE_C1(2))
                Case Is < 95
                    Return Color.FromArgb(M_Define.MESSAGE_C2(0), M_Define.MESSAGE_C2(1), M_Define.MESSAGE_C2(2))
                Case Is <= 97
                    Return Color.FromArgb(M_Define.MESSAGE_C3(0), M_Define.MESSAGE_C3(1), M_Define.MESSAGE_C3(2))
                Case Else
                    Return Color.FromArgb(M_Define.MESSAGE_C4(0), M_Define.MESSAGE_C4(1), M_Define.MESSAGE_C4(2))

            End Select

        Catch ex As Exception
            Return Color.LightGreen
        End Try

    End Function

    ''' <summary>
    ''' Shows how the newest reading moved against the previous one, in percentage points of
    ''' MaxValue. OldValue 4000, NowValue 3900 and MaxValue 5000 give 80.0 minus 78.0, so 2.0%▽. A
    ''' rise gives the same form with ▲, equal readings give ⇒, and an OldValue of 0 or less, or an
    ''' exception, gives a dash.
    ''' </summary>
    Function GetUpDown(ByVal id As PowerCorpID) As String


        Dim ret_str As String = "-"
        Try

            If _PowerInfo(id).OldValue > 0 Then
                If _PowerInfo(id).OldValue > _PowerInfo(id).NowValue Then
                    Dim old_val = _PowerInfo(id).OldValue / _PowerInfo(id).MaxValue * 100
                    Dim now_val = _PowerInfo(id).NowValue / _PowerInfo(id).MaxValue * 100

                    ret_str = (old_val - now_val).ToString("0.0") & "%▽"
                ElseIf _PowerInfo(id).OldValue = _PowerInfo(id).NowValue Then
                    ret_str = "⇒"
                Else
                    ' The subtraction here is NowValue minus OldValue, so the difference shown for
                    ' a rise stays positive.
                    Dim old_val = _PowerInfo(id).NowValue / _PowerInfo(id).MaxValue * 100
                    Dim now_val = _PowerInfo(id).OldValue / _PowerInfo(id).MaxValue * 100
                    ret_str = (old_val - now_val).ToString("0.0") & "%▲"
                End If
            End If


            Return ret_str
        Catch ex As Exception
            Return ret_str
        End Try
    End Function

    ''' <summary>
    ''' Formats today's forecast on two lines. The first holds the band, a full-width space, then
    ''' expected/capacity with thousands separators and (Kw); the second holds the whole-number
    ''' percent and GetYoho's label in brackets. For example, 4500 and 5000 give 4,500/5,000(Kw) and
    ''' [ 90% やや厳しい ]. A capacity of 0 or less gives the no-data text.
    ''' </summary>
    Function GetTodayMax(ByVal id As PowerCorpID) As String
        If _PowerInfo(id).MaxValue > 0 Then
            Dim iPerc As Integer = CInt(Math.Round(_PowerInfo(id).ExpectValue / _PowerInfo(id).MaxValue, 2) * 100)
            Dim str As String = GetYoho(id)
            Return _PowerInfo(id).TimeZone & "　" & _PowerInfo(id).ExpectValue.ToString("#,##0") & "/" & _PowerInfo(id).MaxValue.ToString("#,##0") & "(Kw)" & vbCrLf & "[ " & iPerc & "% " & str & " ]"
        Else
            Return "予報データなし"
        End If

    End Function
    ''' <summary>
    ''' Same layout built from the T fields, with GetYoho asked for the tomorrow figures; it shows
    ''' the no-data text whenever MaxValueT was never set or was reset.
    ''' </summary>
    Function GetTomorrowMax(ByVal id As PowerCorpID) As String

        If _PowerInfo(id).MaxValueT > 0 Then
            Dim iPerc As Integer = CInt(Math.Round(_PowerInfo(id).ExpectValueT / _PowerInfo(id).MaxValueT, 2) * 100)
            Dim str As String = GetYoho(id, False)
            Return _PowerInfo(id).TimeZoneT & "　" & _PowerInfo(id).ExpectValueT.ToString("#,##0") & "/" & _PowerInfo(id).MaxValueT.ToString("#,##0") & "(Kw)" & vbCrLf & "[ " & iPerc & "% " & str & " ]"
        Else
            Return "予報データなし"
        End If
    End Function

    ''' <summary>
    ''' Maps the whole-number percent, computed as in SetTodayMessage, to A below 90, B below 95, C
    ''' up to 97 and D above that; a capacity of 0 or less gives N. For example, 4860/5000 rounds to
    ''' 97 and returns C, while 4900/5000 is 98 and returns D.
    ''' </summary>
    Function GetYohoRank(ByVal id As PowerCorpID, Optional ByVal isToday As Boolean = True) As YohoRank

        Dim iPerc As Integer
        If isToday Then
            If _PowerInfo(id).MaxValue > 0 Then
                iPerc = CInt(Math.Round(_PowerInfo(id).ExpectValue / _PowerInfo(id).MaxValue, 2) * 100)
            Else
                Return YohoRank.N
            End If
        Else
            If _PowerInfo(id).MaxValueT > 0 Then
                iPerc = CInt(Math.Round(_PowerInfo(id).ExpectValueT / _PowerInfo(id).MaxValueT, 2) * 100)
            Else
                Return YohoRank.N
            End If
        End If

        Select Case iPerc
            Case Is < 90
                Return YohoRank.A
            Case Is < 95
                Return YohoRank.B
            Case Is <= 97
                Return YohoRank.C
            Case Else
                Return YohoRank.D
        End Select

    End Function

    ''' <summary>
    ''' Returns the Japanese band label for the same percent and bands as GetYohoRank, so label and
    ''' rank agree; with no capacity it returns the no-data text instead.
    ''' </summary>
    Function GetYoho(ByVal id As PowerCorpID, Optional ByVal isToday As Boolean = True) As String

        Dim ret As String = ""
        Dim iPerc As Integer
        If isToday Then
            If _PowerInfo(id).MaxValue > 0 Then
                iPerc = CInt(Math.Round(_PowerInfo(id).ExpectValue / _PowerInfo(id).MaxValue, 2) * 100)
            Else
                Return "予報データなし"
            End If
        Else
            If _PowerInfo(id).MaxValueT > 0 Then
                iPerc = CInt(Math.Round(_PowerInfo(id).ExpectValueT / _PowerInfo(id).MaxValueT, 2) * 100)
            Else
                Return "予報データなし"
            End If
        End If


        ret = ""

        Select Case iPerc
            Case Is < 90
                ret = "安定的"
            Case Is < 95
                ret = "やや厳しい"
            Case Is <= 97
                ret = "厳しい"
            Case Else
                ret = "非常に厳しい"
        End Select

        Return ret

    End Function

    ''' <summary>
    ''' Default property, so indexing an instance by an id yields the current usage percent to one
    ''' decimal; NowValue 4321 and MaxValue 5000 give 86.4. No reading gives 0.
    ''' </summary>
    Public Default ReadOnly Property JyukyuPercent(ByVal id As PowerCorpID) As Double
        Get

            If _PowerInfo(id).NowValue = 0 Then
                Return 0
            End If
            ' Rounding and then formatting with #0.0 fixes the value at one decimal before it is
            ' parsed back as a Double.
            Return CDbl(Math.Round(_PowerInfo(id).NowValue / _PowerInfo(id).MaxValue * 100, 1).ToString("#0.0"))

        End Get
    End Property
    ''' <summary>
    ''' Shared lookup of display names by id and NameType, defaulting to SHORTNAME.
    ''' </summary>
    Shared Function GetCorpName(ByVal id As PowerCorpID, Optional ByVal type As NameType = NameType.SHORTNAME) As String
        Select Case type
            Case NameType.SHORTNAME
                Select Case id
                    Case PowerCorpID.TOKYO
                        Return "東電"
                    Case PowerCorpID.TOHOKU
                        Return "東北電"
                    Case PowerCorpID.KANSAI
                        Return "関電"
                    Case PowerCorpID.QSHUU
                        Return "九電"
                    Case PowerCorpID.CHUBU
                        Return "中電"
                    Case PowerCorpID.HOKKAIDO
                        Return "北電"
                    Case PowerCorpID.SHIKOKU
                        Return "四電"
                    Case PowerCorpID.CHUGOKU
                        Return "中国電"
                    Case PowerCorpID.HOKURIKU
                        Return "陸電"
                End Select
            ' The 2 variants insert a full-width space into two-character names so they take the
            ' width of three-character ones; names that already have the longer length stay as in
            ' the plain variant.
            Case NameType.SHORTNAME2
                Select Case id
                    Case PowerCorpID.TOKYO
                        Return "東　電"
                    Case PowerCorpID.TOHOKU
                        Return "東北電"
                    Case PowerCorpID.KANSAI
                        Return "関　電"
                    Case PowerCorpID.QSHUU
                        Return "九　電"
                    Case PowerCorpID.CHUBU
                        Return "中　電"
                    Case PowerCorpID.HOKKAIDO
                        Return "北　電"
                    Case PowerCorpID.SHIKOKU
                        Return "四　電"
                    Case PowerCorpID.CHUGOKU
                        Return "中国電"
                    Case PowerCorpID.HOKURIKU
                        Return "陸　電"
                End Select

            Case NameType.NAMEONLY
                Select Case id
                    Case PowerCorpID.TOKYO
                        Return "東京"
                    Case PowerCorpID.TOHOKU
                        Return "東北"
                    Case PowerCorpID.KANSAI
                        Return "関西"
                    Case PowerCorpID.QSHUU
                        Return "九州"
                    Case PowerCorpID.CHUBU
                        Return "中部"
                    Case PowerCorpID.HOKKAIDO
                        Return "北海道"
                    Case PowerCorpID.SHIKOKU
                        Return "四国"
                    Case PowerCorpID.CHUGOKU
                        Return "中国"
                    Case PowerCorpID.HOKURIKU
                        Return "北陸"
                End Select

            Case NameType.NAMEONLY2
                Select Case id
                    Case PowerCorpID.TOKYO
                        Return "東　京"
                    Case PowerCorpID.TOHOKU
                        Return "東　北"
                    Case PowerCorpID.KANSAI
                        Return "関　西"
                    Case PowerCorpID.QSHUU
                        Return "九　州"
                    Case PowerCorpID.CHUBU
                        Return "中　部"
                    Case PowerCorpID.HOKKAIDO
                        Return "北海道"
                    Case PowerCorpID.SHIKOKU
                        Return "四　国"
                    Case PowerCorpID.CHUGOKU
                        Return "中　国"
                    Case PowerCorpID.HOKURIKU
                        Return "北　陸"
                End Select


            Case NameType.LONGNAME
                Select Case id
                    Case PowerCorpID.TOKYO
                        Return "東京電力"
                    Case PowerCorpID.TOHOKU
                        Return "東北電力"
                    Case PowerCorpID.KANSAI
                        Return "関西電力"
                    Case PowerCorpID.QSHUU
                        Return "九州電力"
                    Case PowerCorpID.CHUBU
                        Return "中部電力"
                    Case PowerCorpID.HOKKAIDO
                        Return "北海道電力"
                    Case PowerCorpID.SHIKOKU
                        Return "四国電力"
                    Case PowerCorpID.CHUGOKU
                        Return "中国電力"
                    Case PowerCorpID.HOKURIKU
                        Return "北陸電力"
                End Select
            Case NameType.LONGNAME2
                Select Case id
                    Case PowerCorpID.TOKYO
                        Return "東京　電力"
                    Case PowerCorpID.TOHOKU
                        Return "東北　電力"
                    Case PowerCorpID.KANSAI
                        Return "関西　電力"
                    Case PowerCorpID.QSHUU
                        Return "九州　電力"
                    Case PowerCorpID.CHUBU
                        Return "中部　電力"
                    Case PowerCorpID.HOKKAIDO
                        Return "北海道電力"
                    Case PowerCorpID.SHIKOKU
                        Return "四国　電力"
                    Case PowerCorpID.CHUGOKU
                        Return "中国　電力"
                    Case PowerCorpID.HOKURIKU
                        Return "北陸　電力"
                End Select
            Case NameType.NICNAME
                Select Case id
                    Case PowerCorpID.TOKYO
                        Return "TEPCO"
                    Case PowerCorpID.TOHOKU
                        Return "TOHOKU-EPCO"
                    Case PowerCorpID.KANSAI
                        Return "KEPCO"
                    Case PowerCorpID.QSHUU
                        Return "KYUDEN"
                    Case PowerCorpID.CHUBU
                        Return "CEPCO"
                    Case PowerCorpID.HOKKAIDO
                        Return "HEPCO"
                    Case PowerCorpID.SHIKOKU
                        Return "YONDEN"
                    Case PowerCorpID.CHUGOKU
                        Return "ENERGIA"
                    Case PowerCorpID.HOKURIKU
                        Return "RIKUDEN"
                End Select
        End Select

        ' Reached when the type or the id matches no case.
        Return ""
    End Function

End Class
