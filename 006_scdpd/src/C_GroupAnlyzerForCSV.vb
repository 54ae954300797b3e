' Resolves a CSV path, downloading the file first when the source starts with "http", and reads an
' update date from one of its opening lines. InitRemoteFileInfo sets the shared _csv path that
' GetUpdateDate opens, so for remote data it must run first. Failures come back as return values,
' not exceptions.
Imports System.IO
Imports System.Text

Public Class C_GroupAnlyzerForCSV

#Region "Member"
    Private _csv As String
#End Region

#Region "Properties"
    Public Property CSVName() As String
        Get
            Return _csv
        End Get
        Set(ByVal value As String)
            _csv = value
        End Set
    End Property
#End Region

#Region "Constructor"
    ''' <summary>
    ''' Constructor
    ''' </summary>
    ''' <remarks></remarks>
    Public Sub New()
        _csv = ""
    End Sub
    ''' <summary>
    ''' Constructor and Initialise CSV File Access
    ''' </summary>
    ''' <param name="file"></param>
    ''' <remarks></remarks>
    Public Sub New(ByVal file As String)
        _csv = file
    End Sub

#End Region

#Region "Initialise Settings"
    ''' <summary>
    ''' Initialise CSV File Access
    ''' </summary>
    ''' <param name="file"></param>
    ''' <remarks></remarks>
    Public Function InitRemoteFileInfo(ByVal file As String, Optional ByVal localFile As String = "", Optional ByVal isshowUI As Boolean = False, Optional ByVal uname As String = "", Optional ByVal pwd As String = "", Optional ByVal isOverwrite As Boolean = False) As Boolean

        Try
            ' Only sources beginning "http" (including "https") are downloaded; others return
            ' False, and a source shorter than four characters throws in Substring and also ends
            ' as False.
            If file.Substring(0, 4) = "http" Then


                Dim tempFilePath As String
                ' An explicit localFile wins and replaces _csv; otherwise an existing _csv is
                ' reused; otherwise the URL's file name goes in the current directory, e.g.
                ' data.csv becomes CurrentDirectory\data.csv.
                If localFile = "" Then
                    If _csv = "" Then
                        tempFilePath = System.IO.Path.Combine(Environment.CurrentDirectory(), System.IO.Path.GetFileName(file))
                        _csv = tempFilePath
                    Else
                        tempFilePath = _csv
                    End If
                Else
                    tempFilePath = localFile
                    _csv = localFile
                End If

                Try
                    ' The timeout is 60000 ms. If the target exists and isOverwrite is False, the
                    ' call throws, and InitRemoteFileInfo returns False.
                    ' Mono's progress dialog for it fails to build its controls: there it runs without one.
                    My.Computer.Network.DownloadFile(file, tempFilePath, uname, pwd, isshowUI AndAlso Type.GetType("Mono.Runtime") Is Nothing, 60000, isOverwrite, FileIO.UICancelOption.DoNothing)
                Catch ex As Exception
                    ' The outer handler catches this, so download errors surface only as False.
                    Throw ex
                End Try
            Else
                Return False
            End If
            Return True
        Catch ex As Exception
            Return False
        End Try
    End Function
#End Region

    Public Function GetUpdateDate() As DateTime
        Dim stm As StreamReader = Nothing
        Try
            stm = New StreamReader(_csv, System.Text.Encoding.GetEncoding("shift_jis"))

            Dim index As Int32 = 1
            Dim line As String = ""
            ' A file name starting with lowercase "p" moves the date to the first line; StrConv
            ' narrowing turns full-width characters half-width before parsing.
            Dim dloc As Int32 = 2 '日付格納行
            If Path.GetFileNameWithoutExtension(_csv).Substring(0, 1) = "p" Then dloc = 1
            While stm.Peek() > -1
                line = stm.ReadLine()
                If index = dloc Then
                    Dim values() As String = line.Split(","c)
                    Dim d As String()
                    Dim dt As DateTime
                    If dloc = 1 Then
                        ' Takes the second field up to its first space, swapping slashes for
                        ' hyphens and dropping quotes.
                        d = StrConv(values(1), VbStrConv.Narrow).Split(" "c)
                        dt = DateTime.Parse(d(0).Replace("/", "-").Replace("""", ""))
                    Else
                        ' Takes the first field's text after its first "(", minus ")".
                        d = StrConv(values(0), VbStrConv.Narrow).Split("("c)
                        dt = DateTime.Parse(d(1).Replace(")", ""))
                    End If
                    stm.Close()
                    Return dt
                End If
                index += 1
            End While
            stm.Close()
            ' Files with fewer lines than the date row end here; parse errors or missing fields
            ' reach MinValue through the catch.
            Return DateTime.MinValue
        Catch ex As Exception
            If stm IsNot Nothing Then stm.Close()
            Return DateTime.MinValue
        End Try
    End Function
End Class
