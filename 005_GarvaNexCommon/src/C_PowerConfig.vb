' Wraps the powercfg command-line tool so callers can read the active power scheme, list, switch,
' delete, export and import schemes, and open the power options control panel. Each operation
' builds a ProcessStartInfo, uses IsWindows to pick XP/Server2003-style or
' Vista-through-2008R2-style arguments, and then either parses the redirected standard output or
' waits for the process to exit. GetPowerPlanNameByID is built on GetPowerPlanList, and both use
' the F_PowerList pairs of a name and an identifier. Reading and switching swallow errors and
' return an empty string or whatever list was already built, while delete, open, export and import
' rethrow.
Imports System.IO
Imports System.Windows.Forms

'''<summary>
''' 電源設定関連
'''</summary>
Public Class C_PowerConfig

    ''' <summary>
    ''' Returns the active scheme's identifier token on Vista through 2008R2, and the fourth output
    ''' line with 名前 removed on XP/Server2003. Any other OS, too few tokens or an exception yields
    ''' an empty string.
    ''' </summary>
    Public Shared Function GetNowGUID() As String
        Dim proc As Process
        Dim psi As ProcessStartInfo
        Dim parts As String()
        Dim output As String
        Dim lineNo As Integer
        Dim line As String
        Try
            psi = New ProcessStartInfo()
            ' The OS check picks the query switch before anything is launched, so unsupported
            ' versions return without starting a process.
            If IsWindows(OSName.XP) Or IsWindows(OSName.Server2003) Then
                psi.Arguments = "-Q"
            ElseIf IsWindows(OSName.Vista) Or IsWindows(OSName.Seven) Or IsWindows(OSName.Server2008) Or IsWindows(OSName.Server2008R2) Then
                psi.Arguments = "-GETACTIVESCHEME"
            Else
                Return ""
            End If
            psi.FileName = "powercfg"
            psi.RedirectStandardInput = False
            psi.RedirectStandardOutput = True
            psi.UseShellExecute = False
            psi.CreateNoWindow = True
            psi.WindowStyle = ProcessWindowStyle.Hidden
            proc = Process.Start(psi)

            If IsWindows(OSName.Vista) Or IsWindows(OSName.Seven) Or IsWindows(OSName.Server2008) Or IsWindows(OSName.Server2008R2) Then
                output = proc.StandardOutput.ReadToEnd()
                ' Output is split on single spaces and the token at index 2 is taken, the same
                ' position GetPowerPlanList reads as GUID. For example, "A B id  (Name)" gives
                ' ["A","B","id","","(Name)"], so "id" is returned and the name is ignored.
                parts = output.Split(" "c)
                If parts.Length > 2 Then
                    Return parts(2).Trim()
                End If
                Return ""
            End If

            If IsWindows(OSName.XP) Or IsWindows(OSName.Server2003) Then
                ' lineNo counts the lines read, and the loop exits right after the fourth line is
                ' read (lineNo 4 > 3). line therefore holds line four, the last line of shorter
                ' output, or "" when there is no output.
                lineNo = 1
                line = ""
                Do While Not proc.StandardOutput.EndOfStream
                    line = proc.StandardOutput.ReadLine()
                    If lineNo > 3 Then
                        Exit Do
                    End If
                    lineNo += 1
                Loop
                ' Only surrounding half-width and full-width spaces are trimmed, so a scheme
                ' name that contains spaces keeps them.
                Return line.Replace("名前", "").Trim()
            End If

            Return ""
        Catch ex As Exception
            Return ""
        Finally
            ' Finally runs on every path, including the early returns. proc is still Nothing when
            ' the OS check returned before Process.Start, so the null test is required.
            If proc IsNot Nothing Then proc.Dispose()
        End Try
    End Function

    ''' <summary>
    ''' Activates a scheme by appending guid unquoted after -SETACTIVE, so the value must be a
    ''' single token without spaces.
    ''' </summary>
    Public Shared Sub ChangePowerPlan(ByVal guid As String)
        Try
            Dim proc As Process
            Dim psi As New ProcessStartInfo()
            psi.Arguments = "-SETACTIVE " & guid
            psi.FileName = "powercfg"
            psi.RedirectStandardInput = False
            psi.RedirectStandardOutput = True
            psi.UseShellExecute = False
            psi.CreateNoWindow = True
            psi.WindowStyle = ProcessWindowStyle.Hidden
            ' The process is awaited but all exceptions are swallowed, so a failure is never
            ' reported.
            proc = Process.Start(psi)
            ' Because stdout is redirected, it is drained with ReadToEnd before WaitForExit, so
            ' the child cannot stall on a full output pipe while this thread waits.
            proc.StandardOutput.ReadToEnd()
            proc.WaitForExit()
            proc.Dispose()
        Catch ex As Exception
        End Try
    End Sub

    ''' <summary>
    ''' Runs powercfg -L and builds one F_PowerList per scheme line. An unsupported OS returns
    ''' Nothing, and an exception returns the entries collected up to that point.
    ''' </summary>
    Public Shared Function GetPowerPlanList() As ArrayList
        Dim list As New ArrayList()
        Dim proc As Process
        Dim item As F_PowerList
        Dim psi As ProcessStartInfo
        Dim parts As String()
        Dim line As String
        Dim idx As Integer
        Dim lineNo As Integer
        Dim xpLine As String
        Try
            psi = New ProcessStartInfo()
            psi.Arguments = "-L"
            psi.FileName = "powercfg"
            psi.RedirectStandardInput = False
            psi.RedirectStandardOutput = True
            psi.UseShellExecute = False
            psi.CreateNoWindow = True
            psi.WindowStyle = ProcessWindowStyle.Hidden
            proc = Process.Start(psi)

            If IsWindows(OSName.Vista) Or IsWindows(OSName.Seven) Or IsWindows(OSName.Server2008) Or IsWindows(OSName.Server2008R2) Then
                Do While Not proc.StandardOutput.EndOfStream
                    line = proc.StandardOutput.ReadLine()
                    parts = line.Split(" "c)
                    ' Only lines whose first token contains 電源設定の are treated as scheme entries;
                    ' headers and blank lines are skipped.
                    If parts(0).Trim().Contains("電源設定の") Then
                        item = New F_PowerList()
                        ' The name starts at token 4, and every later token is appended after a
                        ' space once parentheses and asterisks are stripped. For example, tokens
                        ' "(High", "performance)", "*" give "High performance ", because the
                        ' active-scheme asterisk becomes an empty piece.
                        item.Name = parts(4).Trim().Replace("(", "").Replace(")", "").Replace("*", "").Trim()
                        If parts.Length >= 5 Then
                            For idx = 5 To parts.Length - 1
                                item.Name = item.Name & " " & parts(idx).Trim().Replace("(", "").Replace(")", "").Replace("*", "").Trim()
                            Next
                        End If
                        ' Token 2 is the identifier, which matches what GetNowGUID returns, so the
                        ' two values can be compared directly.
                        item.GUID = parts(2).Trim()
                        list.Add(item)
                    End If
                Loop
            ElseIf IsWindows(OSName.XP) Or IsWindows(OSName.Server2003) Then
                lineNo = 1
                Do While Not proc.StandardOutput.EndOfStream
                    xpLine = proc.StandardOutput.ReadLine()
                    ' The first three lines are skipped. Each later line is one scheme, and its
                    ' trimmed text is stored as both Name and GUID, which is why
                    ' GetPowerPlanNameByID returns its argument unchanged on these systems.
                    If lineNo <= 3 Then
                        lineNo += 1
                    Else
                        item = New F_PowerList()
                        item.Name = xpLine.Trim()
                        item.GUID = xpLine.Trim()
                        list.Add(item)
                    End If
                Loop
            Else
                list = Nothing
            End If
            Return list
        Catch ex As Exception
            Return list
        Finally
            If proc IsNot Nothing Then proc.Dispose()
        End Try
    End Function

    ''' <summary>
    ''' Looks up a display name by comparing guid with each listed GUID string. It strips
    ''' parentheses and asterisks again and trims, which removes the trailing space the list parser
    ''' can leave. No match, an unsupported OS or an exception gives an empty string.
    ''' </summary>
    Public Shared Function GetPowerPlanNameByID(ByVal guid As String) As String
        Try
            If IsWindows(OSName.XP) Or IsWindows(OSName.Server2003) Then
                Return guid
            End If

            If IsWindows(OSName.Vista) Or IsWindows(OSName.Seven) Or IsWindows(OSName.Server2008) Or IsWindows(OSName.Server2008R2) Then
                Dim plans As ArrayList = GetPowerPlanList()
                For Each plan As F_PowerList In plans
                    If plan.GUID = guid Then
                        Return plan.Name.Replace("(", "").Replace("*", "").Replace(")", "").Trim()
                    End If
                Next
                Return ""
            End If

            Return ""
        Catch ex As Exception
            Return ""
        End Try
    End Function

    ''' <summary>
    ''' stdout is not redirected, so WaitForExit alone is enough to block until powercfg finishes.
    ''' Exceptions from starting the process go to the caller.
    ''' </summary>
    Public Shared Sub DeletePowerPlan(ByVal guid As String)
        Try
            Dim proc As Process
            Dim psi As New ProcessStartInfo()
            psi.Arguments = "-D " & guid
            psi.FileName = "powercfg"
            psi.RedirectStandardInput = False
            psi.RedirectStandardOutput = False
            psi.UseShellExecute = False
            psi.CreateNoWindow = True
            psi.WindowStyle = ProcessWindowStyle.Hidden
            proc = Process.Start(psi)
            proc.WaitForExit()
        Catch ex As Exception
            Throw ex
        End Try
    End Sub

    ''' <summary>
    ''' Starts control.exe with powercfg.cpl and waits for that process to exit. Start failures are
    ''' rethrown.
    ''' </summary>
    Public Shared Sub OpenPowerPlanInControl()
        Try
            Dim proc As Process
            Dim psi As New ProcessStartInfo()
            psi.Arguments = "powercfg.cpl"
            psi.FileName = "control"
            psi.RedirectStandardInput = False
            psi.RedirectStandardOutput = True
            psi.UseShellExecute = False
            psi.CreateNoWindow = True
            psi.WindowStyle = ProcessWindowStyle.Normal
            proc = Process.Start(psi)
            proc.WaitForExit()
        Catch ex As Exception
            Throw ex
        End Try
    End Sub

    ''' <summary>
    ''' Exports scheme id to file. The argument order differs by OS: Vista-style uses -EXPORT file
    ''' id, XP-style uses /EXPORT id /FILE file, and any other OS throws 未サポートOS.
    ''' </summary>
    Public Shared Sub ExportPowerPlan(ByVal id As String, ByVal file As String, ByVal pForm As Form)
        Try
            Try
                ' GetFullPath resolves a relative path against the current directory, and
                ' GetPathRoot reduces it, for example "D:\plans\a.pow" to "D:\". Only the drive or
                ' share is checked, not the target folder, and a missing root returns silently.
                If Not Directory.Exists(Path.GetPathRoot(Path.GetFullPath(file))) Then
                    Return
                End If
                Dim proc As Process
                Dim psi As New ProcessStartInfo()
                If IsWindows(OSName.Vista) Or IsWindows(OSName.Seven) Or IsWindows(OSName.Server2008) Or IsWindows(OSName.Server2008R2) Then
                    ' The runas verb requests elevation and only takes effect with UseShellExecute
                    ' = True, set below. With ErrorDialog set, a failed start is reported in a
                    ' dialog owned by pForm.
                    psi.Verb = "runas"
                    ' A path is wrapped in double quotes unless it already starts with one, so a
                    ' path with spaces stays one argument. Substring(0, 1) needs a non-empty file,
                    ' which holds here because GetFullPath above throws on an empty string.
                    If file.Substring(0, 1) <> """" Then
                        file = """" & file & """"
                    End If
                    psi.Arguments = "-EXPORT " & file & " " & id
                    If pForm IsNot Nothing Then
                        psi.ErrorDialog = True
                        psi.ErrorDialogParentHandle = pForm.Handle
                    End If
                ElseIf IsWindows(OSName.XP) Or IsWindows(OSName.Server2003) Then
                    If file.Substring(0, 1) <> """" Then
                        file = """" & file & """"
                    End If
                    psi.Arguments = "/EXPORT " & id & " /FILE " & file
                Else
                    Throw New Exception("未サポートOS")
                End If
                psi.FileName = "powercfg"
                psi.RedirectStandardInput = False
                psi.RedirectStandardOutput = False
                ' Shell execute is required for the runas verb, and it does not allow redirection,
                ' so both redirect flags remain False.
                psi.UseShellExecute = True
                psi.CreateNoWindow = True
                psi.WindowStyle = ProcessWindowStyle.Hidden
                psi.WorkingDirectory = Environment.CurrentDirectory
                proc = Process.Start(psi)
                proc.WaitForExit()
            Catch ex As Exception
                Throw ex
            End Try
        Catch ex As Exception
            Throw ex
        End Try
    End Sub

    Public Shared Sub ImportPowerPlan(ByVal file As String, ByVal pForm As Form)
        Try
            Try
                ' A missing file returns silently. File.Exists is False for an empty path, so
                ' Substring below always sees at least one character.
                If Not System.IO.File.Exists(file) Then
                    Return
                End If
                Dim proc As Process
                Dim psi As New ProcessStartInfo()
                psi.FileName = "powercfg"
                psi.RedirectStandardInput = False
                psi.RedirectStandardOutput = False
                psi.UseShellExecute = True
                psi.CreateNoWindow = True
                psi.WindowStyle = ProcessWindowStyle.Hidden
                psi.WorkingDirectory = Environment.CurrentDirectory
                If IsWindows(OSName.Server2003) Or IsWindows(OSName.XP) Then
                    If file.Substring(0, 1) <> """" Then
                        file = """" & file & """"
                    End If
                    ' On XP-style systems the scheme name argument is fixed to サンプル節電プランXP
                    ' whatever file is passed; only the file path is quoted.
                    psi.Arguments = "/IMPORT サンプル節電プランXP /FILE " & file
                ElseIf IsWindows(OSName.Vista) Or IsWindows(OSName.Seven) Or IsWindows(OSName.Server2008) Or IsWindows(OSName.Server2008R2) Then
                    psi.Verb = "runas"
                    If file.Substring(0, 1) <> """" Then
                        file = """" & file & """"
                    End If
                    psi.Arguments = "-IMPORT " & file
                    If pForm IsNot Nothing Then
                        psi.ErrorDialog = True
                        psi.ErrorDialogParentHandle = pForm.Handle
                    End If
                Else
                    ' Unsupported OS versions return without starting a process, whereas
                    ' ExportPowerPlan throws in the same case.
                    Return
                End If
                proc = Process.Start(psi)
                proc.WaitForExit()
            Catch ex As Exception
                Throw ex
            End Try
        Catch ex As Exception
            Throw ex
        End Try
    End Sub

    ''' <summary>
    ''' Only the major and minor version are checked, so values within a group cannot be told
    ''' apart: XP and Server2003 both match 5.1 and 5.2, and Vista, Seven, Server2008 and
    ''' Server2008R2 all match 6.0 and 6.1. WinX86 is 32-bit XP (5.1), Win8 is 6.2, Win81 is 6.3
    ''' and Win8plus is 10 and later; the other functions here branch only for XP through 2008R2.
    ''' </summary>
    Public Shared Function IsWindows(ByVal type As OSName) As Boolean
        Dim os As OperatingSystem
        Try
            os = Environment.OSVersion
            Select Case type
                Case OSName.XP, OSName.Server2003
                    Select Case os.Platform
                        Case PlatformID.Win32NT
                            Select Case os.Version.Major
                                Case 5
                                    Select Case os.Version.Minor
                                        Case 1, 2
                                            Return True
                                        Case Else
                                            Return False
                                    End Select
                                Case Else
                                    Return False
                            End Select
                        Case Else
                            Return False
                    End Select
                Case OSName.Vista, OSName.Seven, OSName.Server2008, OSName.Server2008R2
                    Select Case os.Platform
                        Case PlatformID.Win32NT
                            Select Case os.Version.Major
                                Case 6
                                    Select Case os.Version.Minor
                                        Case 0, 1
                                            Return True
                                        Case Else
                                            Return False
                                    End Select
                                Case Else
                                    Return False
                            End Select
                        Case Else
                            Return False
                    End Select
                Case OSName.WinX86
                    Return os.Platform = PlatformID.Win32NT AndAlso os.Version.Major = 5 AndAlso os.Version.Minor = 1
                Case OSName.Win8
                    Return os.Platform = PlatformID.Win32NT AndAlso os.Version.Major = 6 AndAlso os.Version.Minor = 2
                Case OSName.Win81
                    Return os.Platform = PlatformID.Win32NT AndAlso os.Version.Major = 6 AndAlso os.Version.Minor = 3
                Case OSName.Win8plus
                    Return os.Platform = PlatformID.Win32NT AndAlso os.Version.Major >= 10
                Case Else
                    Return False
            End Select
        Catch ex As Exception
            ' Any exception while reading the OS version is treated as no match.
            Return False
        End Try
    End Function

    ''' <summary>
    ''' Name is the display text and GUID the identifier token from the listing. On XP-style
    ''' systems, GetPowerPlanList fills both with the same trimmed line.
    ''' </summary>
    Public Structure F_PowerList
        Public Name As String
        Public GUID As String
    End Structure

    Public Enum OSName As Integer
        XP = 0
        Vista = 1
        Seven = 2
        Server2003 = 3
        Server2008 = 4
        Server2008R2 = 5
        WinX86 = 6
        Win8 = 7
        Win81 = 8
        Win8plus = 9
    End Enum

End Class
