' Wraps one Excel automation instance, one open workbook and one current worksheet so callers can
' read and write single cells by row and column. A constructor or
' InitLocalFileInfo/InitRemoteFileInfo creates the Excel application on demand and opens an
' existing workbook, adds a blank one for a missing local path, or first downloads an http source
' to a local path, then selects a sheet. GetCellValue and SetCellValue switch the current sheet
' when asked for another sheet number, and SetCellValue saves to LocalFile after each write. The
' close routines release COM references from sheet up to application, and Dispose runs them in
' that order.
Imports Microsoft.Office.Interop.Excel
Imports System.IO
Imports System.Runtime.InteropServices
''' <summary>
''' ï¼¥ï½˜ï½ƒï½…ï½Œï½‚ï½ï½ï½‹æ“ä½œ
''' </summary>
''' <remarks></remarks>
Public Class ExcelToolV14

    ''' <summary>
    ''' Excel application created lazily by the Init methods and reused by them; ExcelObjClose quits
    ''' it and resets it to Nothing so the next Init creates a new one.
    ''' </summary>
    Private _ExelObj As Microsoft.Office.Interop.Excel.Application
    Private _ExcelWorkBook As Workbook
    ''' <summary>
    ''' Current sheet used for cell access and by the size properties; GetCellValue and SetCellValue
    ''' replace it when a different sheet number is requested.
    ''' </summary>
    Private _ExcelWorkSheet As Worksheet

    ''' <summary>
    ''' Path the workbook was opened from or downloaded to, and the target that SetCellValue saves
    ''' to after every write.
    ''' </summary>
    Private _LocalFile As String
    Private _IsShowUI As Boolean
    ''' <summary>
    ''' UserName and Password are passed as download credentials for http sources; the local path
    ''' branch does not use them.
    ''' </summary>
    Private _UserName As String
    Private _Password As String
    Private _IsOverWrite As Boolean

    Public ReadOnly Property ExcelObj As Microsoft.Office.Interop.Excel.Application
        Get
            Return _ExelObj
        End Get
    End Property
    Public Property IsShowUI() As Boolean
        Get
            Return _IsShowUI
        End Get
        Set(value As Boolean)
            _IsShowUI = value
        End Set
    End Property
    Public Property UserName() As String
        Get
            Return _UserName
        End Get
        Set(value As String)
            _UserName = value
        End Set
    End Property
    Public Property Password() As String
        Get
            Return _Password
        End Get
        Set(value As String)
            _Password = value
        End Set
    End Property
    Public Property LocalFile() As String
        Get
            Return _LocalFile
        End Get
        Set(value As String)
            _LocalFile = value
        End Set
    End Property
    Public Property IsOverWrite() As Boolean
        Get
            Return _IsOverWrite
        End Get
        Set(value As Boolean)
            _IsOverWrite = value
        End Set
    End Property
    '''<sumary>
    '''æŒ‡å®šè¡Œæ•°
    '''</sumary>
    Default _
     Public ReadOnly Property RowCount(ByVal startRow As Long) As Long
        Get
            ' Find("*") by rows, searching backwards with no start cell, wraps from the first cell
            ' of UsedRange to the last row holding any value or formula; subtracting startRow and
            ' adding 1 counts rows from startRow inclusive, e.g. last filled row 20 and startRow 3
            ' give 18. On an empty sheet Find returns Nothing, reading Row throws, and the catch
            ' returns 0. As the default property, indexing the instance with a number reads this
            ' value.
            Try
                If _ExcelWorkSheet Is Nothing Then Return 0
                Dim targetRange As Range = _ExcelWorkSheet.UsedRange
                Dim Row As Integer = targetRange.Find("*", System.Reflection.Missing.Value, _
                XlFindLookIn.xlFormulas, System.Reflection.Missing.Value, XlSearchOrder.xlByRows, _
                XlSearchDirection.xlPrevious, System.Reflection.Missing.Value, _
               System.Reflection.Missing.Value, System.Reflection.Missing.Value).Row
                Return Row - startRow + 1
            Catch ex As Exception
                Return 0
            End Try
        End Get
    End Property
    Public ReadOnly Property LastRow() As Long
        Get
            ' Same backwards search as RowCount, but returns the absolute row number of the last
            ' non-empty row, or 0 with no sheet or no filled cell.
            Try
                If _ExcelWorkSheet Is Nothing Then Return 0
                Dim targetRange As Range = _ExcelWorkSheet.UsedRange
                Dim Row As Integer = targetRange.Find("*", System.Reflection.Missing.Value, _
                    XlFindLookIn.xlFormulas, System.Reflection.Missing.Value, XlSearchOrder.xlByRows, _
                    XlSearchDirection.xlPrevious, System.Reflection.Missing.Value, _
                   System.Reflection.Missing.Value, System.Reflection.Missing.Value).Row
                Return Row
            Catch ex As Exception
                Return 0
            End Try
        End Get
    End Property
    '''<sumary>
    '''æŒ‡å®šåˆ—æ•°
    '''</sumary>
    Public ReadOnly Property ColCount(ByVal startCol As Long) As Long
        Get
            ' Searching by columns makes the result the rightmost column holding content; e.g.
            ' last filled column 5 (E) and startCol 2 give 4.
            Try
                If _ExcelWorkSheet Is Nothing Then Return 0
                Dim targetRange As Range = _ExcelWorkSheet.UsedRange
                Dim Column As Integer = targetRange.Find("*", System.Reflection.Missing.Value, _
                XlFindLookIn.xlFormulas, System.Reflection.Missing.Value, XlSearchOrder.xlByColumns, _
                XlSearchDirection.xlPrevious, System.Reflection.Missing.Value, _
               System.Reflection.Missing.Value, System.Reflection.Missing.Value).Column
                Return Column - startCol + 1
            Catch ex As Exception
                Return 0
            End Try
        End Get
    End Property
    Public ReadOnly Property LastCol() As Long
        Get
            ' Absolute number of the rightmost filled column, or 0 when there is no sheet or the
            ' sheet is empty.
            Try
                If _ExcelWorkSheet Is Nothing Then Return 0
                Dim targetRange As Range = _ExcelWorkSheet.UsedRange
                Dim Column As Integer = targetRange.Find("*", System.Reflection.Missing.Value, _
                XlFindLookIn.xlFormulas, System.Reflection.Missing.Value, XlSearchOrder.xlByColumns, _
                 XlSearchDirection.xlPrevious, System.Reflection.Missing.Value, _
                System.Reflection.Missing.Value, System.Reflection.Missing.Value).Column
                Return Column
            Catch ex As Exception
                Return 0
            End Try
        End Get
    End Property
    ''' <summary>
    ''' Nothing is open yet, so the close calls find Nothing and return; the instance has no
    ''' workbook until InitLocalFileInfo or InitRemoteFileInfo is called.
    ''' </summary>
    Sub New()
        'ï¼¢ï½ï½ï½‹ï½ƒï½Œï½ï½“ï½…
        BookClose()
        ExcelObjClose()
        _IsShowUI = False
        _UserName = ""
        _Password = ""
        _LocalFile = ""
        _IsOverWrite = False
    End Sub
    Sub New(ByVal file As String, Optional ByVal localfile As String = "", _
            Optional ByVal isshowUI As Boolean = False, Optional ByVal uname As String = "", _
            Optional ByVal pwd As String = "", Optional ByVal isOverwrite As Boolean = False)
        Try
            'ï¼¢ï½ï½ï½‹ï½ƒï½Œï½ï½“ï½…
            BookClose()
            ExcelObjClose()
            _LocalFile = localfile
            _UserName = uname
            _Password = pwd
            _IsShowUI = isshowUI
            _IsOverWrite = isOverwrite
            '' ã‚¨ã‚¯ã‚»ãƒ«ãƒ•ã‚¡ã‚¤ãƒ«å­˜åœ¨ãƒã‚§ãƒƒã‚¯
            Select Case file.Substring(0, 4)
                ' The first four characters decide the source, so http and https URLs are
                ' downloaded and everything else is treated as a path. A string shorter than four
                ' characters makes Substring throw, which lands in the catch below.
                Case "http"
                    ' On a failed init the Excel application is quit, leaving an instance with no
                    ' workbook, so GetCellValue then returns Nothing and SetCellValue returns
                    ' False.
                    If Not InitRemoteFileInfo(file, _LocalFile, _IsShowUI, _UserName, _Password, _IsOverWrite) Then
                        ExcelObjClose()
                        Return
                    End If
                Case Else
                    If Not InitLocalFileInfo(file) Then
                        ExcelObjClose()
                        Return
                    End If
            End Select
        Catch ex As Exception
            ' Any exception tears everything down in sheet, book, application order.
            SheetClose()
            BookClose()
            ExcelObjClose()
        End Try
    End Sub
    ''' <summary>
    ''' ãƒ­ãƒ¼ã‚«ãƒ«ãƒ•ã‚¡ã‚¤ãƒ«ç”¨
    ''' </summary>
    ''' <param name="file"></param>
    ''' <returns></returns>
    ''' <remarks></remarks>
    Function InitLocalFileInfo(ByVal file As String) As Boolean

        Try
            'ãƒ•ã‚¡ã‚¤ãƒ«å­˜åœ¨ãƒã‚§ãƒƒã‚¯
            If System.IO.File.Exists(file) Then
                'å‰å›žã®Bookå¯¾å¿œ
                If _ExcelWorkBook Is Nothing Then
                ElseIf _ExcelWorkBook.Name = Path.GetFileName(file) Then
                    ' Matching is by file name only, so a workbook already open under the same
                    ' name is kept as it is, even if it came from another folder, and is not
                    ' reloaded.
                    Return True
                Else
                    ' A different current workbook is closed without saving before the new one is
                    ' opened.
                    BookClose()
                End If
                If _ExelObj Is Nothing Then
                    _ExelObj = New Microsoft.Office.Interop.Excel.ApplicationClass
                End If
                '' ã‚¨ã‚¯ã‚»ãƒ«ãƒ•ã‚¡ã‚¤ãƒ«ã‚’å–å¾—ã™ã‚‹
                _ExcelWorkBook = _ExelObj.Workbooks.Open(file, , , , , , , , , , , , , , )
                GetWorkSheet()
                _LocalFile = file
            Else
                '' åˆæœŸåŒ–
                If _ExcelWorkBook Is Nothing Then
                    If _ExelObj Is Nothing Then
                        _ExelObj = New Microsoft.Office.Interop.Excel.ApplicationClass
                    End If
                    ' A missing file yields a new blank workbook; _LocalFile still records the
                    ' given path, so SetCellValue's save creates the file there.
                    _ExcelWorkBook = _ExelObj.Workbooks.Add()
                Else
                    BookClose()
                    _ExcelWorkBook = _ExelObj.Workbooks.Add()
                End If
                GetWorkSheet()
                _LocalFile = file
            End If
            Return True
        Catch ex As Exception
            ' On failure the workbook is closed but the Excel application is kept; the constructor
            ' is what quits it.
            BookClose()
            Return False
        End Try

    End Function
    ''' <summary>
    ''' UNCãƒ•ã‚¡ã‚¤ãƒ«ç”¨
    ''' </summary>
    ''' <param name="file"></param>
    ''' <param name="localFile"></param>
    ''' <param name="isshowUI"></param>
    ''' <param name="uname"></param>
    ''' <param name="pwd"></param>
    ''' <param name="isOverwrite"></param>
    ''' <returns></returns>
    ''' <remarks></remarks>
    Function InitRemoteFileInfo(ByVal file As String, Optional ByVal localFile As String = "", _
            Optional ByVal isshowUI As Boolean = False, Optional ByVal uname As String = "", _
            Optional ByVal pwd As String = "", Optional ByVal isOverwrite As Boolean = False) As Boolean

        Try
            '' ãƒ­ãƒ¼ã‚«ãƒ«ãƒ‘ã‚¹è¨­å®š
            Dim Local As String
            ' Local path precedence: the localFile argument, then the current LocalFile, then the
            ' current directory plus the name after the last slash of the URL, e.g. a URL ending
            ' in /report.xlsx becomes report.xlsx under the current directory. The chosen path is
            ' stored back in _LocalFile.
            If localFile = "" Then
                If _LocalFile = "" Then
                    Local = Path.Combine(Environment.CurrentDirectory, Path.GetFileName(file))
                    _LocalFile = Local
                Else
                    Local = _LocalFile
                End If
            Else
                Local = localFile
                _LocalFile = localFile
            End If

            ' Arguments replace the stored settings, so the properties reflect what the download
            ' actually used.
            If isshowUI <> _IsShowUI Then _IsShowUI = isshowUI
            If pwd <> _Password Then _Password = pwd
            If uname <> _UserName Then _UserName = uname
            If isOverwrite <> _IsOverWrite Then _IsOverWrite = isOverwrite

            '' ã‚¨ã‚¯ã‚»ãƒ«ãƒ•ã‚¡ã‚¤ãƒ«ã‚’å–å¾—ã™ã‚‹
            Try
                ' The timeout is 60000 ms. When overwrite is False and the local file already
                ' exists, DownloadFile throws and this method returns False.
                ' Mono's progress dialog for it fails to build its controls: there it runs without one.
                My.Computer.Network.DownloadFile( _
                            file, _
                            Local, _
                            _UserName, _
                            _Password, _
                            _IsShowUI AndAlso Type.GetType("Mono.Runtime") Is Nothing, _
                            60000, _
                            _IsOverWrite, _
                            Microsoft.VisualBasic.FileIO.UICancelOption.DoNothing)
            Catch ex As Exception
                ' Rethrown into the outer catch, so a failed download returns False without
                ' opening anything.
                Throw ex
            End Try

            If _ExelObj Is Nothing Then
                _ExelObj = New Microsoft.Office.Interop.Excel.ApplicationClass
            End If
            ' The downloaded copy, not the URL, is opened, so later saves go to that local copy.
            _ExcelWorkBook = _ExelObj.Workbooks.Open(Local, , , , , , , , , , , , , , )
            GetWorkSheet(1)
            Return True
        Catch ex As Exception
            Return False
        End Try
    End Function
    ''' <sumary>
    ''' ï¼¥ï½˜ï½ƒï½…ï½Œæ“ä½œï¼ˆã‚»ãƒ«å€¤ã®å–å¾—ï¼‰
    ''' </sumary>
    ''' <param name=row>å–å¾—è¡Œæ•°</param>
    ''' <param name=col>å–å¾—åˆ—æ•°</param>
    ''' <param name=sheetNo>ã‚·ãƒ¼ãƒˆãƒŠãƒ³ãƒãƒ¼</param>
    Public Function GetCellValue(ByVal rIdx As Long, ByVal cIdx As Long, _
    Optional ByVal sheetNo As Long = 1) As Object
        Try
            ' Both a workbook and a current sheet must be set, otherwise Nothing is returned.
            If _ExcelWorkBook Is Nothing Then Return Nothing
            If _ExcelWorkSheet Is Nothing Then Return Nothing
            If sheetNo <= _ExcelWorkBook.Worksheets.Count() Then
                ' The sheet is compared by name and only re-fetched when sheetNo names another
                ' sheet; sheetNo above the count returns Nothing, and 0 or below makes Item throw,
                ' which also returns Nothing.
                If _ExcelWorkSheet.Name <> _ExcelWorkBook.Worksheets.Item(sheetNo).name Then
                    SheetClose()
                    GetWorkSheet(sheetNo)
                End If
                Dim xRange As Microsoft.Office.Interop.Excel.Range = _ExcelWorkSheet.Cells(rIdx, cIdx)
                Try
                    ' Value2 gives the raw stored value, so dates and currency come back as Double
                    ' and an empty cell gives Nothing. The Finally releases the Range wrapper
                    ' after the value is read.
                    Return xRange.Value2
                Finally
                    RangeClose(xRange)
                End Try
            Else
                Return Nothing
            End If
        Catch ex As Exception
            Return Nothing
        End Try
    End Function
    ''' <sumary>
    ''' ï¼¥ï½˜ï½ƒï½…ï½Œæ“ä½œï¼ˆã‚»ãƒ«å€¤è¨­å®šï¼‰
    ''' </sumary>
    ''' <param name=row>å–å¾—è¡Œæ•°</param>
    ''' <param name=col>å–å¾—åˆ—æ•°</param>
    '''<param name=value>è¨­å®šå€¤</param>
    ''' <param name=sheetNo>ã‚·ãƒ¼ãƒˆãƒŠãƒ³ãƒãƒ¼</param>
    Public Function SetCellValue(ByVal rNo As Long, ByVal cIdx As Object, _
    ByVal value As Object, Optional ByVal sheetNo As Long = 1) As Boolean
        Dim xRange As Microsoft.Office.Interop.Excel.Range
        Try
            If _ExcelWorkBook Is Nothing Then Return False
            If _ExcelWorkSheet Is Nothing Then Return False

            If sheetNo <= _ExcelWorkBook.Worksheets.Count() Then
                If _ExcelWorkSheet.Name <> _ExcelWorkBook.Worksheets.Item(sheetNo).name Then
                    SheetClose()
                    GetWorkSheet(sheetNo)
                End If
                ' A numeric column, including a numeric string such as "3", addresses by index;
                ' otherwise cIdx is taken as a column letter and a one-cell address is built, e.g.
                ' cIdx "B" and rNo 5 give "B5:B5".
                If IsNumeric(cIdx) Then
                    xRange = _ExcelWorkSheet.Cells.Item(rNo, CLng(cIdx))
                Else
                    xRange = _ExcelWorkSheet.Range(CStr(cIdx) & rNo.ToString & ":" & CStr(cIdx) & rNo.ToString)
                End If

                ' The value is wrapped in a 1-by-1 two-dimensional array, the shape Range.Value
                ' takes for a block of cells.
                Dim kari1(,) As Object = New Object(,) {{value}}
                '' è¨­å®šå€¤ã‚’å¤‰æ›´ã™ã‚‹
                xRange.Value() = kari1
                RangeClose(xRange)
                ' Every write saves the whole workbook to _LocalFile; alerts are turned off so
                ' SaveAs replaces an existing file without a prompt, then turned back on.
                _ExelObj.DisplayAlerts = False
                _ExcelWorkSheet.SaveAs(_LocalFile)
                _ExelObj.DisplayAlerts = True
            Else
                ' A sheetNo above the worksheet count writes nothing.
                Return False
            End If

            Return True
        Catch ex As Exception
            Return False
        End Try
    End Function
    ''' <sumary>
    ''' ï¼¥ï½˜ï½ƒï½…ï½Œæ“ä½œï¼ˆã‚¯ãƒ­ãƒ¼ã‚ºï¼‰
    ''' </sumary>
    Public Sub Dispose()
        ' Does nothing when no Excel application exists; otherwise releases sheet, workbook and
        ' application in that order, and exceptions propagate to the caller.
        Try
            If _ExelObj Is Nothing = False Then
                '' ã‚¯ãƒ­ãƒ¼ã‚ºã™ã‚‹
                SheetClose()
                BookClose()
                ExcelObjClose()
            End If
        Catch ex As Exception
            Throw ex
        End Try
    End Sub
    ''' <sumary>
    ''' ï¼¥ï½˜ï½ƒï½…ï½Œæ“ä½œï¼ˆãƒ–ãƒƒã‚¯ã®ã‚¯ãƒ­ãƒ¼ã‚ºï¼‰
    ''' </sumary>
    Public Function BookClose() As Boolean
        Try
            SheetClose()
            ' Saved is set to True so Close discards unsaved changes instead of prompting;
            ' FinalReleaseComObject in the Finally drops the wrapper even if Close throws.
            If _ExcelWorkBook Is Nothing = False AndAlso Marshal.IsComObject(_ExcelWorkBook) Then
                _ExcelWorkBook.Saved = True
                Try
                    _ExcelWorkBook.Close()
                Finally
                    Marshal.FinalReleaseComObject(_ExcelWorkBook)
                End Try
            Else
                ' With no current workbook, nothing else is closed, including other workbooks open
                ' in the application.
                Return True
            End If

            If _ExelObj Is Nothing Then
                Return True
            End If

            '' ãƒ–ãƒƒã‚¯ã‚’ç ´æ£„ã™ã‚‹
            For Each aBook As Workbook In _ExelObj.Workbooks
                aBook.Saved = True
                Try
                    aBook.Close()
                Finally
                    Marshal.ReleaseComObject(aBook)
                End Try
            Next

            _ExcelWorkBook = Nothing
            Return True
        Catch ex As Exception
            Return False
        End Try
    End Function
    ''' <sumary>
    ''' ï¼¥ï½˜ï½ƒï½…ï½Œæ“ä½œï¼ˆãƒ¯ãƒ¼ã‚¯ãƒ–ãƒƒã‚¯ã®ã‚¯ãƒ­ãƒ¼ã‚ºï¼‰
    ''' </sumary>
    Private Sub ExcelObjClose()
        '' ExcelObjãŒãƒŒãƒ«ã˜ã‚ƒãªã„å ´åˆã€é–‹æ”¾
        If _ExelObj Is Nothing = False AndAlso Marshal.IsComObject(_ExelObj) Then
            Try
                ' ã‚¨ã‚¯ã‚»ãƒ«ã‚¢ãƒ—ãƒªã‚±ãƒ¼ã‚·ãƒ§ãƒ³ã‚’ç ´æ£„ã™ã‚‹
                _ExelObj.Quit()
            Finally
                ' See KB 317109 - Exception is not raised when you quit Application that was instantiated programmatically
                Marshal.FinalReleaseComObject(_ExelObj)
                ' Cleared so later Init calls create a new application and Dispose sees none.
                _ExelObj = Nothing
            End Try
        End If
    End Sub
    ''' <sumary>
    ''' ï¼¥ï½˜ï½ƒï½…ï½Œæ“ä½œï¼ˆã‚·ãƒ¼ãƒˆã®ã‚¯ãƒ­ãƒ¼ã‚ºï¼‰
    ''' </sumary>
    Private Sub SheetClose()
        ' Only the COM wrapper is released; the sheet stays in the workbook. With the field
        ' cleared, GetCellValue and SetCellValue return early until GetWorkSheet sets a new sheet.
        If _ExcelWorkSheet Is Nothing = False AndAlso Marshal.IsComObject(_ExcelWorkSheet) Then
            Marshal.FinalReleaseComObject(_ExcelWorkSheet)
            _ExcelWorkSheet = Nothing
        End If
    End Sub

    ''' <sumary>
    ''' ï¼¥ï½˜ï½ƒï½…ï½Œæ“ä½œï¼ˆNoã®ã‚·ãƒ¼ãƒˆã‚’å–å¾—ã™ã‚‹ï¼‰
    ''' </sumary>
    Private Sub GetWorkSheet(Optional ByVal no As Integer = 1)
        ' Worksheets.Item is 1-based; an invalid index throws and the empty catch leaves
        ' _ExcelWorkSheet as it was, which is Nothing after SheetClose. A workbook with no
        ' worksheets sets it to Nothing.
        Try
            If _ExcelWorkBook Is Nothing = False Then
                If _ExcelWorkBook.Worksheets.Count > 0 Then
                    _ExcelWorkSheet = _ExcelWorkBook.Worksheets.Item(no)
                Else
                    _ExcelWorkSheet = Nothing
                End If
            End If

        Catch ex As Exception

        End Try

    End Sub
    ''' <sumary>
    ''' ï¼¥ï½˜ï½ƒï½…ï½Œæ“ä½œï¼ˆã‚»ãƒ«ã®ã‚¯ãƒ­ãƒ¼ã‚ºï¼‰
    ''' </sumary>
    Private Function RangeClose(ByVal range As Microsoft.Office.Interop.Excel.Range) As Boolean
        Try
            ' ReleaseComObject lowers the wrapper's reference count by one, unlike the
            ' FinalReleaseComObject calls used for sheet, book and application.
            If range Is Nothing = False AndAlso Marshal.IsComObject(range) Then
                Marshal.ReleaseComObject(range)
            End If
            Return True
        Catch ex As Exception
            Return False
        End Try

    End Function
End Class
