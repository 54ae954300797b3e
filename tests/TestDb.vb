Imports Mono.Data.Sqlite

' Tests share the process-wide DataDirectory, current folder and settings: run them one at a time.
<Assembly: CollectionBehavior(DisableTestParallelization:=True)>

''' <summary>
''' A fresh folder holding Data\DB_KEIKAKUTEIDEN.sdf made from the given statements, with
''' |DataDirectory| pointed at it.
''' </summary>
Friend Module TestDb
    Friend Function Create(ParamArray statements As String()) As String
        Dim root As String = Path.Combine(Path.GetTempPath(), "scdpd-" & Guid.NewGuid().ToString("N"))
        Directory.CreateDirectory(Path.Combine(root, "Data"))
        Using con As New SqliteConnection("Data Source=" & Path.Combine(root, "Data", "DB_KEIKAKUTEIDEN.sdf"))
            con.Open()
            For Each sql As String In statements
                Using cmd As New SqliteCommand(sql, con)
                    cmd.ExecuteNonQuery()
                End Using
            Next
        End Using
        AppDomain.CurrentDomain.SetData("DataDirectory", root)
        Return root
    End Function
End Module
