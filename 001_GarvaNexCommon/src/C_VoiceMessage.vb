' Speaks Japanese text in one of two ways: the Microsoft.Speech synthesizer renders it into an
' in-memory WAV stream that a SoundPlayer plays, or an external program at Path is launched with a
' "/W:" message argument. Before either, Voice pulls ((word,reading)) markup out of the text,
' registers each pair, and then swaps every registered word for its reading. The word table is
' seeded from a built-in entry, then replaced by VoiceWord.txt in the application directory, which
' is rewritten whenever words are added. Most failures are swallowed rather than thrown.
Imports Microsoft.Speech.Synthesis
Imports System.Diagnostics
Imports System.Globalization
Imports System.IO
Imports System.Media
Imports System.Text

Public Class C_VoiceMessage
    ''------------------------------------
    ''Tool使用時に利用するやつ
    Private _Exception As Exception

    ''' <summary>
    ''' Holds the last rate or volume range error raised inside Voice; only the constructor clears
    ''' it.
    ''' </summary>
    Private ReadOnly Property Exception() As Exception
        Get
            Return _Exception
        End Get
    End Property
    ''------------------------------------
    Public Property IsWaitForExit() As Boolean
        Get
            Return _IsWait
        End Get
        Set(ByVal value As Boolean)
            _IsWait = value
        End Set
    End Property
    ''' <summary>
    ''' Used only by the external-program path, where it waits up to five seconds for the process to
    ''' exit.
    ''' </summary>
    Private _IsWait As Boolean
    ''------------------------------------
    Public Property Path() As String
        Get
            Return _Path
        End Get
        Set(ByVal value As String)
            _Path = value
        End Set
    End Property
    Private _Path As String
    ''------------------------------------
    Public Property OptionParam() As String
        Get
            Return _Option
        End Get
        Set(ByVal value As String)
            _Option = value
        End Set
    End Property
    Private _Option As String
    ''------------------------------------
    ''内臓声に必要
    Public Property InnerVoiceRate() As Integer
        Get
            Return _InnerVoiceRate
        End Get
        Set(ByVal value As Integer)
            _InnerVoiceRate = value
        End Set
    End Property

    ''' <summary>
    ''' Must be -10 to 10, or Voice records an error and stays silent; the constructor leaves it at
    ''' 0.
    ''' </summary>
    Private _InnerVoiceRate As Integer

    Public Property InnerVoiceVolume() As Integer
        Get
            Return _InnerVoiceVolume
        End Get
        Set(ByVal value As Integer)
            _InnerVoiceVolume = value
        End Set
    End Property
    Private _InnerVoiceVolume As Integer

    Public Property ISInnerVoice As Boolean
        Get
            Return _IsInnerVoice
        End Get
        Set(ByVal value As Boolean)
            _IsInnerVoice = value
        End Set
    End Property
    ''------------------------------------
    Private _IsInnerVoice As Boolean
    ''' <summary>
    ''' Player from the last internal speech. It is kept so VoiceStop or the next Voice call can
    ''' stop it, since Play returns before playback ends.
    ''' </summary>
    Private _spl As SoundPlayer = Nothing
    ''-----------------------------------
    Private _WordsHash As New Specialized.NameValueCollection
    ''' <summary>
    ''' Copied into the table by the constructor, then discarded if VoiceWord.txt already exists.
    ''' </summary>
    Private _WordsDB As String(,) = New String(0, 1) {{"閾値", "しきいち"}}
    Public Sub Voice(ByVal msg As String)
        Try


            ' Markup is resolved first: RegWord strips the ((word,reading)) wrappers and registers
            ' the pairs, so the substitution below already sees the new readings.
            msg = RegWord(msg)
            msg = ExchVoiceSpell(msg)

            Using VoiceProcess As New Process

                Dim cmdArray As String() = Nothing

                If _IsInnerVoice Then
                    Using generator As New SpeechSynthesizer
                        ' Each voice for the installed UI culture is selected in turn until a
                        ' ja-JP one is found, but a non-Japanese voice met first ends the call.
                        ' With voices [en-US, ja-JP], en-US is tried and Voice returns silently;
                        ' with no voices, the loop is skipped and the default voice stays.
                        For Each cVoiceInstanle As InstalledVoice In generator.GetInstalledVoices(CultureInfo.InstalledUICulture)

                            generator.SelectVoice(cVoiceInstanle.VoiceInfo.Name)
                            If cVoiceInstanle.VoiceInfo.Culture.Name = "ja-JP" Then
                                Exit For
                            Else
                                Return
                            End If

                        Next
                        '''メッセージの作成
                        Dim promptBuilder As New PromptBuilder

                        ' The previous player and its stream are released before a new one is
                        ' made, so a new message cuts off one still playing, even if the range
                        ' checks below then fail.
                        If _spl IsNot Nothing Then
                            _spl.Stop()
                            If _spl.Stream IsNot Nothing Then _spl.Stream.Dispose()
                            _spl.Dispose()
                        End If
                        _spl = New System.Media.SoundPlayer
                        _spl.Stream = New MemoryStream
                        promptBuilder.AppendText(msg)

                        Select Case _InnerVoiceRate
                            Case -10 To 10  '範囲内の時
                                generator.Rate = _InnerVoiceRate
                            Case Else
                                _Exception = New Exception("Rate out of Range (-10 to 10)")
                                Return

                        End Select

                        Select Case _InnerVoiceVolume
                            Case 0 To 100  '範囲内の時
                                generator.Volume = _InnerVoiceVolume
                            Case Else
                                _Exception = New Exception("Volume out of Range (0 to 100)")
                                Return

                        End Select

                        ' Configure the audio output. 
                        generator.SetOutputToWaveStream(_spl.Stream)

                        ' Speak a string.
                        generator.Speak(promptBuilder)

                        ' Speak leaves the stream positioned at its end; rewinding lets
                        ' SoundPlayer read the WAV from its header.
                        _spl.Stream.Position = 0
                        ' Play is asynchronous, so _spl and its stream outlive this Using block;
                        ' they are released by the next Voice call or by VoiceStop.
                        _spl.Play()
                    End Using

                Else
                    Dim processArgs As String = ""
                    If File.Exists(_Path) Then
                        processArgs = (_Option & " /W:" & msg).Trim
                    Else
                        Return
                    End If

                    ''''Process実行
                    VoiceProcess.StartInfo.Arguments = processArgs
                    VoiceProcess.StartInfo.FileName = _Path
                    VoiceProcess.Start()
                    ' After the five-second limit, execution simply continues; disposing the
                    ' Process object releases only its handle, not the running program.
                    If _IsWait = True Then
                        VoiceProcess.WaitForExit(5000)
                    End If

                End If



            End Using
        Catch ex As Exception
        End Try


    End Sub

    ''' <summary>
    ''' Speaks text once, without the word table or markup handling. It returns True on success and
    ''' False for any exception, a bad rate or volume, or a non-Japanese first voice.
    ''' </summary>
    Public Shared Function DirectVoice(ByVal msg As String, _
                                               Optional ByVal rate As Integer = 0, _
                                               Optional ByVal vol As Integer = 100, _
                                               Optional ByVal isWait As Boolean = False) As Boolean

        Try
            Using generator As New SpeechSynthesizer
                For Each cVoiceInstanle As InstalledVoice In generator.GetInstalledVoices(CultureInfo.InstalledUICulture)

                    generator.SelectVoice(cVoiceInstanle.VoiceInfo.Name)
                    If cVoiceInstanle.VoiceInfo.Culture.Name = "ja-JP" Then
                        Exit For
                    Else
                        Exit Function
                    End If

                Next

                Select Case rate
                    Case -10 To 10  '範囲内の時
                        generator.Rate = rate
                    Case Else
                        Return False

                End Select

                Select Case vol
                    Case 0 To 100  '範囲内の時
                        generator.Volume = vol
                    Case Else
                        Return False

                End Select


                Dim promptBuilder As New PromptBuilder
                Dim spl As New SoundPlayer
                spl.Stream = New MemoryStream

                promptBuilder.AppendText(msg)

                ' Configure the audio output. 
                generator.SetOutputToWaveStream(spl.Stream)
                ' Speak a string.
                generator.Speak(promptBuilder)

                spl.Stream.Position = 0

                If isWait Then
                    spl.PlaySync()
                Else
                    spl.Play()
                End If

                spl.Dispose()
                spl = Nothing
            End Using

            Return True
        Catch ex As Exception
            Return False
        End Try


    End Function

    ''' <summary>
    ''' Returns False when nothing was played through Voice or it was already stopped; afterwards,
    ''' the next Voice call starts a fresh player.
    ''' </summary>
    Public Function VoiceStop() As Boolean
        Try
            If _spl Is Nothing Then
                Return False
            End If
            _spl.Stop()
            _spl.Dispose()
            _spl = Nothing
            Return True
        Catch ex As Exception
            Return False
        End Try
    End Function

    ''' <summary>
    ''' Adds a reading only for a word not already present (GetValues is Nothing for an absent key),
    ''' then rewrites VoiceWord.txt. A duplicate or a write failure returns False, though a word
    ''' whose save failed stays in memory.
    ''' </summary>
    Public Function RegWord(key As String, Yomi As String) As Boolean
        Try
            If _WordsHash.GetValues(key) Is Nothing Then
                _WordsHash(key) = Yomi
            Else
                Return False
            End If

            ExportWordDB()
            Return True

        Catch ex As Exception
            Return False
        End Try
    End Function

    ''' <summary>
    ''' Sets defaults, copies _WordsDB into the table, and then loads VoiceWord.txt, which either
    ''' replaces the table or is created from it.
    ''' </summary>
    Public Sub New()
        _Option = ""
        _Path = ""
        _IsWait = False
        _IsInnerVoice = False
        _spl = Nothing
        _Exception = Nothing

        For i As Integer = 0 To CInt(_WordsDB.Length / 2 - 1)
            _WordsHash(_WordsDB(i, 0)) = _WordsDB(i, 1)
        Next

        InpotWordDB()
    End Sub
    ''' <summary>
    ''' Reads VoiceWord.txt as Shift_JIS, one "word,reading" pair per line. Lines without exactly
    ''' one comma, including blank ones, are skipped, later duplicates overwrite earlier ones, and
    ''' errors are ignored.
    ''' </summary>
    Private Sub InpotWordDB()
        Try

            Dim BasePath As String = System.IO.Path.Combine(My.Application.Info.DirectoryPath, "VoiceWord.txt")

            Dim fileEncoding As Encoding = _
                System.Text.Encoding.GetEncoding("shift_jis")

            If File.Exists(BasePath) Then
                '読み込み(テキストで全読み)
                Dim text As String() = System.IO.File.ReadAllLines( _
                                BasePath, fileEncoding)

                Dim arrWord As String()

                ' Clearing discards the built-in seed, so an existing file, even an empty one,
                ' fully defines the table.
                _WordsHash.Clear()
                For Each line As String In text

                    arrWord = line.Split(","c)

                    If arrWord.Length = 2 Then
                        _WordsHash(arrWord(0)) = arrWord(1)
                    End If

                Next
            Else
                ExportWordDB()
            End If
        Catch ex As Exception

        End Try


    End Sub

    ''' <summary>
    ''' Rewrites the whole file from the table, one "key,value" line per entry with CRLF endings;
    ''' errors are rethrown so callers decide whether to report them.
    ''' </summary>
    Private Sub ExportWordDB()
        Try
            Dim BasePath As String = System.IO.Path.Combine(My.Application.Info.DirectoryPath, "VoiceWord.txt")

            Dim fileEncoding As Encoding = _
                System.Text.Encoding.GetEncoding("shift_jis")

            Dim TextData As String = ""
            For i As Integer = 0 To _WordsHash.Count - 1
                TextData = TextData + _WordsHash.Keys(i) + "," + _WordsHash(i) + vbCrLf
            Next

            ''書き込み(テキストで全書き)
            System.IO.File.WriteAllText(BasePath, _
                        TextData, fileEncoding)

        Catch ex As Exception
            Throw
        End Try
    End Sub

    Private Structure S_Words
        Dim Kanji As String
        Dim Yomi As String
    End Structure

    ''' <summary>
    ''' Replaces words in insertion order over the running text, so a reading produced by one entry
    ''' can still be matched by a later key; on error, the original text is returned.
    ''' </summary>
    Private Function ExchVoiceSpell(ByVal inMsg As String) As String
        Try
            Dim rtnStr As String = inMsg
            For i As Integer = 0 To _WordsHash.Count - 1
                rtnStr = rtnStr.Replace(_WordsHash.Keys(i), _WordsHash(i))
            Next

            Return rtnStr
        Catch ex As Exception
            Return inMsg
        End Try
    End Function

    ''' <summary>
    ''' Turns "((閾値,しきいち))を" into "閾値を" and stores 閾値 with reading しきいち. A wrapper without exactly
    ''' one comma, like "((abc))", is unwrapped to "abc" and nothing is stored; an unclosed "(("
    ''' ends parsing.
    ''' </summary>
    Private Function RegWord(inMsg As String) As String

        Try
            Dim isDirty As Boolean = False
            Dim sIndex As Integer = -1, eIndex As Integer = -1
            Dim rtnStr As String = inMsg
            Dim words As String()
            Dim inStr As String

            rtnStr = rtnStr.Replace("(())", "")

            Do
                sIndex = rtnStr.IndexOf("((")
                If sIndex < 0 Then
                    Exit Do
                End If
                sIndex += 2

                eIndex = rtnStr.IndexOf("))", sIndex)
                If eIndex < 0 Then
                    Exit Do
                End If

                inStr = rtnStr.Substring(sIndex, eIndex - sIndex)
                words = inStr.Split(","c)
                If words.Length <> 2 Then
                    rtnStr = rtnStr.Replace("((" & inStr & "))", inStr)
                    Continue Do
                End If

                _WordsHash(words(0)) = words(1)
                isDirty = True

                rtnStr = rtnStr.Replace("((" & inStr & "))", words(0))
            Loop

            ' The file is saved once after all pairs are read, and a failed save is ignored so
            ' speech still goes ahead.
            If isDirty Then
                Try
                    ExportWordDB()
                Catch ex As Exception
                End Try
            End If

            Return rtnStr
        Catch ex As Exception
            Return inMsg
        End Try
    End Function
End Class
