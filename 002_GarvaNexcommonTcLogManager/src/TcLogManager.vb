' Loads a logging configuration from an XML file when constructed, exposes its settings as
' properties, and sends messages either to the Windows event log or to Shift_JIS text files under
' the configured folder. WriteLog is the public entry point: it hands off to subWriteLog and, if
' that throws, tries to write the error text to a new timestamped file instead. WriteXML writes
' the current settings back to the file the constructor reads, so property changes persist only
' after it is called. CreateEnum turns the configured categories and messages into enum types and
' saves them as a dynamic assembly.
Imports System.Xml.Serialization
Imports System.Reflection
Imports System.IO
Imports System.Reflection.Emit

Public Class TcLogManager
    ''' <summary>
    ''' Filled by the constructor; every property reads or writes through to it, and changes stay in
    ''' memory until WriteXML saves them.
    ''' </summary>
    Private _config As C_LogConfig
    Public Property LogPath() As String
        Get
            Return _config.FolderPath
        End Get
        Set(ByVal value As String)
            _config.FolderPath = value
        End Set
    End Property

    Public Property FileName() As String
        Get
            Return _config.FileName
        End Get
        Set(ByVal value As String)
            _config.FileName = value
        End Set
    End Property

    Public Property IsEventUse() As Boolean
        Get
            ' The setting is stored as text, so only a value equal to Boolean.TrueString reads as
            ' True and any other text reads as False.
            If _config.IsEventUse = Boolean.TrueString Then
                Return True
            Else
                Return False
            End If
        End Get
        Set(ByVal value As Boolean)
            ' Stores the standard Boolean strings so the getter's comparison gives back the value
            ' that was set.
            If value = True Then
                _config.IsEventUse = Boolean.TrueString
            Else
                _config.IsEventUse = Boolean.FalseString
            End If
        End Set
    End Property

    Public Property Category() As C_Category()
        Get
            Return _config.Category
        End Get
        Set(ByVal value As C_Category())
            _config.Category = value
        End Set
    End Property

    Public Sub New()

        Try

            Dim serializer As New XmlSerializer(GetType(C_LogConfig))
            Dim xmlPath As String
            ' The fixed config folder is used when it exists; otherwise the file is looked for in
            ' the process's current directory. WriteXML repeats this choice, so both use the same
            ' file.
            If Directory.Exists("C:\WEB\GarvaNexRoot\Config\") = True Then
                xmlPath = "C:\WEB\GarvaNexRoot\Config\TcLogManagerConfig.xml"
            Else
                xmlPath = Path.Combine(Environment.CurrentDirectory, "TcLogManagerConfig.xml")
            End If

            ' Opened read-only with shared read access; a missing file makes FileMode.Open throw,
            ' which is rethrown and stops construction.
            Using fs As New FileStream(xmlPath, FileMode.Open, FileAccess.Read, FileShare.Read)

                _config = CType(serializer.Deserialize(fs), C_LogConfig)
                fs.Close()
            End Using

        Catch ex As Exception
            Throw ex
        End Try

    End Sub

    Public Sub WriteLog(ByVal sourceName As String, ByVal evGId As Integer, ByVal evId As Integer, ByVal msg As String, Optional ByVal para As Object() = Nothing)
        Try
            subWriteLog(sourceName, evGId, evId, msg, para)
        Catch ex As System.Exception
            Try
                ' Fallback when logging fails: the exception message goes to a new file named from
                ' the current time in yyyy_MMdd_HHmmss form, and any failure here is swallowed, so
                ' WriteLog itself never throws.
                Dim nowVal As DateTime = Now()
                Dim strSys As String = "システムエラー" & vbCrLf & _
                    ex.Message & vbCrLf

                File.AppendAllText(Path.Combine(_config.FolderPath, nowVal.ToString("yyyy_MMdd_HHmmss") & ".txt"), strSys, System.Text.Encoding.GetEncoding("shift_jis"))

            Catch ex2 As Exception
            End Try
        End Try


    End Sub

    Public Sub WriteXML()
        Try
            Dim serializer As New XmlSerializer(GetType(C_LogConfig))
            Dim xmlPath As String
            If Directory.Exists("C:\WEB\GarvaNexRoot\Config\") = True Then
                xmlPath = "C:\WEB\GarvaNexRoot\Config\TcLogManagerConfig.xml"
            Else
                xmlPath = Path.Combine(Environment.CurrentDirectory, "TcLogManagerConfig.xml")
            End If

            ' FileMode.Create truncates an existing file, so the whole configuration is rewritten
            ' from _config.
            Using fs = New FileStream(xmlPath, FileMode.Create)
                serializer.Serialize(fs, _config)

                fs.Close()
            End Using
        Catch ex As Exception
            Throw ex
        End Try
    End Sub

    Public Sub CreateEnum()
        '動的にアセンブリを作成するアプリケーションドメインを取得する
        Dim currentDomain As AppDomain = AppDomain.CurrentDomain
        ' RunAndSave lets the generated types be used in this process and also written to
        ' EventEnumAsm.dll by ab.Save at the end.
        Dim aname As New AssemblyName("EventEnumAsm")
        'AssemblyBuilderの作成
        Dim ab As AssemblyBuilder = _
            currentDomain.DefineDynamicAssembly( _
            aname, _
            AssemblyBuilderAccess.RunAndSave)

        'モジュールの作成
        Dim modBuilder As ModuleBuilder = _
            ab.DefineDynamicModule(aname.Name, aname.Name & ".dll")

        '列挙型の作成
        'enum型を動的に作成する。name空間はなし
        Dim eeMgidEnum As EnumBuilder = _
            modBuilder.DefineEnum( _
            "EE_MGID", _
            TypeAttributes.Public, _
            GetType(Integer))


        ''次にメッセージID情報　動的に作成
        Dim _MsgIDs(_config.Category.Length - 1) As EnumBuilder

        ' Both arrays are indexed by cnt in category order; an empty Category array gives
        ' zero-length arrays and an EE_MGID enum with no literals.
        Dim msgIDEnums(_config.Category.Length - 1) As Type
        ''リテラル（定数）の追加

        '' 全てのEventGroup分ループ
        Dim cnt As Integer = 0
        Dim ctg As C_Category
        Dim msg As C_Message

        For Each ctg In _config.Category


            ' Each category adds one EE_MGID literal from its Name and ID, and also gets its own
            ' enum named EE_MID_IN_ plus that name, with one literal per message. For example, a
            ' category Db with ID 2 gives EE_MGID.Db = 2 and the type EE_MID_IN_Db.
            eeMgidEnum.DefineLiteral(ctg.Name, ctg.ID)
            _MsgIDs(cnt) = modBuilder.DefineEnum("EE_MID_IN_" & ctg.Name, TypeAttributes.Public, GetType(Integer))

            '' 全てのメッセージ分ループ
            For Each msg In ctg.ErrMessage
                'メッセージの定数を作成
                _MsgIDs(cnt).DefineLiteral(msg.Message, msg.ID)
            Next

            msgIDEnums(cnt) = _MsgIDs(cnt).CreateType()
            cnt += 1

        Next

        '列挙型の生成
        Dim eeMgidType As Type = eeMgidEnum.CreateType()

        '名前を付けてアセンブリを保存
        ab.Save(aname.Name & ".dll")


    End Sub

    Private Sub subWriteLog(ByVal sourceName As String, ByVal evGId As Integer, ByVal evId As Integer, ByVal msg As String, Optional ByVal para As Object() = Nothing)
        Try
            ' In event-log mode the entry is always an Error, with evId as the event ID and evGId
            ' narrowed to Short as its category; a value outside Short's range makes CShort throw,
            ' which WriteLog catches.
            If IsEventUse = True Then
                Try
                    EventLog.SourceExists(sourceName, ".")
                Catch ex As Exception
                    EventLog.CreateEventSource(sourceName, "Application")
                End Try

                Using e1 As New EventLog()
                    e1.Source = sourceName
                    e1.WriteEntry(msg, EventLogEntryType.Error, evId, CShort(evGId))
                End Using
            Else
                Dim nowVal As DateTime = Now()

                Dim sw As System.IO.StreamWriter = Nothing

                ' When the configured file already exists, each message is appended as one line
                ' with a timestamp prefix.
                If File.Exists(Path.Combine(_config.FolderPath, _config.FileName)) Then
                    sw = New System.IO.StreamWriter(Path.Combine(_config.FolderPath, _config.FileName), True, System.Text.Encoding.GetEncoding("shift_jis"))

                    Using sw
                        sw.WriteLine(nowVal.ToString("yyyy_MMdd_HHmmss ") & msg)

                        sw.Close()
                    End Using
                Else
                    ' For a file that does not exist yet, the first write adds a creation header
                    ' line before the message; AppendAllText creates the file.
                    If _config.FileName <> "" Then


                        Dim strMessage As String = nowVal.ToString("yyyy_MMdd_HHmmss ") & "ログ作成" & vbCrLf & nowVal.ToString("yyyy_MMdd_HHmmss ") & msg & vbCrLf


                        File.AppendAllText(Path.Combine(_config.FolderPath, _config.FileName), strMessage, System.Text.Encoding.GetEncoding("shift_jis"))

                    Else
                        ' With an empty FileName, each message goes to a file named after the
                        ' current second, so messages logged within the same second share one
                        ' file.
                        File.AppendAllText(Path.Combine(_config.FolderPath, nowVal.ToString("yyyy_MMdd_HHmmss") & ".txt"), msg & vbCrLf, System.Text.Encoding.GetEncoding("shift_jis"))
                    End If

                End If

            End If


        Catch ex As Exception
            Throw ex
        End Try

    End Sub

End Class
