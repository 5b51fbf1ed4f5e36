Imports System.IO
Imports System.Xml.Linq

''' <summary>
''' Entry point that finds recordings with no season or episode number, matches each one by title
''' and episode name against a series database, renames or moves the recording and its XML sidecar,
''' and writes the numbers and the final path back to the recording table.
''' </summary>
Module IRS

    ''' <summary>
    ''' The single-threaded apartment lets the dialog shown for an incomplete file pattern, and the
    ''' error message box, run on the main thread.
    ''' </summary>
    <STAThread()> _
    Public Sub Main()
        Console.WriteLine("IRS - IdentifyRecordedSeries by Sample Author")
        Console.WriteLine("Version: 0.9.0.0 beta")
        Console.WriteLine("")

        'Core of the programm
        Dim NewFile As New NewFileInfo
        ' Identify counts finished recordings that were matched; UnIdentify counts titles found in
        ' the series table whose episode matched nothing; IdentifyIsRecording counts matches
        ' skipped because they are still recording.
        Dim Identify As Long
        Dim UnIdentify As Long
        ' IdentifyRecord counts recordings actually moved, while NotIdentifyXML counts matches
        ' whose target name already existed, so the file stayed where it was.
        Dim IdentifyRecord As Long
        Dim IdentifyIsRecording As Long
        ' Path written back to the fileName column: the new name after a successful move,
        ' otherwise the unchanged original path.
        Dim DBFileName As String
        ' Label for the summary ("renamed and moved" or "renamed"), overwritten on every match, so
        ' the last match decides it; it stays Nothing when nothing matched, which hides the two
        ' file-count summary lines.
        Dim IdentifyFile As String
        Dim NotIdentifyXML As Long
        ' Sleep until TVServer/MCEBuddy exit
        Threading.Thread.Sleep(Setting.SettingsFileRead(Setting.SettingOption.StartDelay))
        Identify = 0
        UnIdentify = 0
        IdentifyIsRecording = 0
        IdentifyRecord = 0
        NotIdentifyXML = 0
        IdentifyFile = Nothing

        ' All five placeholders must appear in the file pattern; if any one is missing, only the
        ' settings dialog is shown and nothing is processed. For example "(Serie)
        ' S(SeasonNum)E(EpisodeNum).(ext)" lacks "(Episode)" and opens the dialog. Or does not
        ' short-circuit, so the setting is read five times.
        If InStr(Setting.SettingsFileRead(Setting.SettingOption.File).ToString, "(Serie)") = 0 Or _
           InStr(Setting.SettingsFileRead(Setting.SettingOption.File).ToString, "(SeasonNum)") = 0 Or _
           InStr(Setting.SettingsFileRead(Setting.SettingOption.File).ToString, "(EpisodeNum)") = 0 Or _
           InStr(Setting.SettingsFileRead(Setting.SettingOption.File).ToString, "(Episode)") = 0 Or _
           InStr(Setting.SettingsFileRead(Setting.SettingOption.File).ToString, ".(ext)") = 0 Then
            NewFile.ShowDialog()
        Else
            Try
                ' Check for new identify file in TVServer DB            
                DBZugriff.TvServerDBReadOpen("Select * From recording where seriesNum < '1' OR episodeNum < '1' order by title")
                While DBZugriff.TVServerReader.Read
                    Dim XMLFileName As String
                    ' Parentheses and apostrophes become %, which LIKE treats as any run of
                    ' characters, so "Show (2010)" is searched as "Show %2010%" and an apostrophe
                    ' cannot close the quoted literal.
                    Dim TVServerRecordTitle As String = Replace(Replace(Replace(DBZugriff.TVServerReader.Item("title"), "(", "%"), ")", "%"), "'", "%")
                    DBZugriff.TVSeriesDBCount("SELECT Count (*) As Anzahl From online_series where Pretty_Name LIKE '" & TVServerRecordTitle & "'")
                    ' Only titles with at least one series row are processed; other recordings are
                    ' passed over without output or counting.
                    If DBZugriff.AnzahlRead >= 1 Then
                        Console.WriteLine("")
                        Console.WriteLine("Series: " & DBZugriff.TVServerReader.Item("title") & " ........")
                        Console.WriteLine("-------------------------------------------------")
                        ' If several series rows match the pattern, the loop below leaves the ID
                        ' of the last one read.
                        Dim TVSeriesSerieID As Long = 0
                        ' Get series from TVSeries DB
                        DBZugriff.TVSeriesDBReadOpen("Select * From online_Series where Pretty_Name LIKE '" & TVServerRecordTitle & "'")
                        While DBZugriff.SQLReader.Read
                            TVSeriesSerieID = DBZugriff.SQLReader.Item("ID")
                            Console.WriteLine("SeriesID: " & TVSeriesSerieID)
                        End While
                        DBZugriff.TVSeriesDBReadClose()
                        ' Get episode from TVSeries DB
                        DBZugriff.TVSeriesDBReadOpen("Select * from online_episodes where SeriesID ='" & TVSeriesSerieID & "' order by length(EpisodeName) desc")
                        Dim FoundInTV As Boolean = False
                        While DBZugriff.SQLReader.Read
                            ' Compare episode (TVServer -> TVSeries)
                            ' If episode exists (names come longest first, so one that is only a part of another is tried after it)
                            If DBZugriff.SQLReader.Item("EpisodeName").ToString <> "" AndAlso InStr(DBZugriff.TVServerReader.Item("episodeName").ToString, DBZugriff.SQLReader.Item("EpisodeName").ToString) Then
                                ' If Episode is not recording
                                If DBZugriff.TVServerReader.Item("isRecording") = 0 Then
                                    Console.WriteLine("Epsiode (TVServer DB): " & DBZugriff.TVServerReader.Item("EpisodeName"))
                                    Console.WriteLine("Epsiode (TVSeries DB): " & DBZugriff.SQLReader.Item("EpisodeName"))
                                    ' Episode found Count
                                    Identify = Identify + 1
                                    ' Get Filename
                                    Dim RecordFileName As String = CStr(DBZugriff.TVServerReader.Item("fileName"))
                                    ' XML filename
                                    XMLFileName = Path.GetDirectoryName(RecordFileName) & "\" & Path.GetFileNameWithoutExtension(RecordFileName) & ".xml"
                                    ' Create new filename
                                    Dim NewFileName As String
                                    ' Each placeholder in the folder pattern is filled through
                                    ' PathPart, so a value cannot add folder levels. Example:
                                    ' "D:\TV\(Serie)\Season (SeasonNum)" with title "Show" and
                                    ' season 2 gives "D:\TV\Show\Season 2".
                                    Dim SeriesPath As String = Replace(Replace(Replace(Replace( _
                                                                       Setting.SettingsFileRead(Setting.SettingOption.SeriesPath), _
                                                           "(Serie)", PathPart(DBZugriff.TVServerReader.Item("title"))), _
                                                           "(SeasonNum)", PathPart(DBZugriff.SQLReader.Item("SeasonIndex"))), _
                                                           "(EpisodeNum)", PathPart(DBZugriff.SQLReader.Item("EpisodeIndex"))), _
                                                           "(Episode)", PathPart(DBZugriff.SQLReader.Item("EpisodeName")))
                                    ' ".(ext)" takes the recording's extension including its dot.
                                    ' Example: "(Serie) S(SeasonNum)E(EpisodeNum) (Episode).(ext)"
                                    ' with Show, 2, 5, Pilot and .ts gives "Show S2E5 Pilot.ts"
                                    ' inside the folder built above.
                                    NewFileName = SeriesPath & "\" & Replace(Replace(Replace(Replace(Replace( _
                                                       Setting.SettingsFileRead(Setting.SettingOption.File), _
                                           "(Serie)", PathPart(DBZugriff.TVServerReader.Item("title"))), _
                                           "(SeasonNum)", PathPart(DBZugriff.SQLReader.Item("SeasonIndex"))), _
                                           "(EpisodeNum)", PathPart(DBZugriff.SQLReader.Item("EpisodeIndex"))), _
                                           "(Episode)", PathPart(DBZugriff.SQLReader.Item("EpisodeName"))), _
                                           ".(ext)", Path.GetExtension(RecordFileName))

                                    ' A MoveFile setting of 1 moves the recording into the series
                                    ' folder; any other value renames it inside its current
                                    ' folder.
                                    If Setting.SettingsFileRead(Setting.SettingOption.MoveFile) = 1 Then
                                        IdentifyFile = "renamed and moved"
                                        ' Write tag inside XML file
                                        WriteXMLFile(XMLFileName)
                                        ' Check if FilePath not exist, crate new path
                                        If Not Directory.Exists(Path.GetDirectoryName(NewFileName)) Then
                                            ' CreateDirectory creates every missing level of the
                                            ' target folder.
                                            Directory.CreateDirectory(Path.GetDirectoryName(NewFileName))
                                        End If
                                        ' Rename record & XML file
                                        ' Check if new file exist
                                        If Not File.Exists(NewFileName) Then
                                            File.Move(RecordFileName, NewFileName)
                                            ' The sidecar is moved only if it exists, and it gets
                                            ' the recording's new base name.
                                            If File.Exists(XMLFileName) Then File.Move(XMLFileName, Path.GetDirectoryName(NewFileName) & "\" & Path.GetFileNameWithoutExtension(NewFileName) & ".xml")
                                            ' Change new FileName in TVServer DB
                                            DBFileName = NewFileName
                                            IdentifyRecord = IdentifyRecord + 1
                                            Console.WriteLine("Record & XML File renamed & moved")
                                        Else
                                            ' The series folder already holds that name, so the
                                            ' rename is retried in the recording's own folder.
                                            IdentifyFile = "renamed"
                                            ' Check if filepath not same as in tvserver db
                                            NewFileName = Path.GetDirectoryName(RecordFileName) & "\" & Replace(Replace(Replace(Replace(Replace( _
                                                          Setting.SettingsFileRead(Setting.SettingOption.File), _
                                              "(Serie)", PathPart(DBZugriff.TVServerReader.Item("title"))), _
                                              "(SeasonNum)", PathPart(DBZugriff.SQLReader.Item("SeasonIndex"))), _
                                              "(EpisodeNum)", PathPart(DBZugriff.SQLReader.Item("EpisodeIndex"))), _
                                              "(Episode)", PathPart(DBZugriff.SQLReader.Item("EpisodeName"))), _
                                              ".(ext)", Path.GetExtension(RecordFileName))
                                            ' Write tag inside XML file
                                            WriteXMLFile(XMLFileName)
                                            ' If this name exists too (also when the recording
                                            ' already carries it), the file stays put; the
                                            ' database still receives the numbers with the old
                                            ' path.
                                            If Not File.Exists(NewFileName) Then
                                                ' Move File to new location
                                                File.Move(RecordFileName, NewFileName)
                                                If File.Exists(XMLFileName) Then File.Move(XMLFileName, Path.GetDirectoryName(NewFileName) & "\" & Path.GetFileNameWithoutExtension(NewFileName) & ".xml")
                                                ' Change new FileName in TVServer DB
                                                DBFileName = NewFileName
                                                IdentifyRecord = IdentifyRecord + 1
                                                Console.WriteLine("Record & XML File exist -> only renamed")
                                            Else
                                                ' Change new FileName in TVServer DB
                                                DBFileName = RecordFileName
                                                NotIdentifyXML = NotIdentifyXML + 1
                                                Console.WriteLine("XML File not renamed")
                                            End If
                                        End If
                                    Else
                                        IdentifyFile = "renamed"
                                        ' Check if filepath not same as in tvserver db
                                        NewFileName = Path.GetDirectoryName(RecordFileName) & "\" & Replace(Replace(Replace(Replace(Replace( _
                                                          Setting.SettingsFileRead(Setting.SettingOption.File), _
                                              "(Serie)", PathPart(DBZugriff.TVServerReader.Item("title"))), _
                                              "(SeasonNum)", PathPart(DBZugriff.SQLReader.Item("SeasonIndex"))), _
                                              "(EpisodeNum)", PathPart(DBZugriff.SQLReader.Item("EpisodeIndex"))), _
                                              "(Episode)", PathPart(DBZugriff.SQLReader.Item("EpisodeName"))), _
                                              ".(ext)", Path.GetExtension(RecordFileName))
                                        ' Write tag inside XML file
                                        WriteXMLFile(XMLFileName)
                                        If Not File.Exists(NewFileName) Then
                                            ' Move File to new location
                                            File.Move(RecordFileName, NewFileName)
                                            If File.Exists(XMLFileName) Then File.Move(XMLFileName, Path.GetDirectoryName(NewFileName) & "\" & Path.GetFileNameWithoutExtension(NewFileName) & ".xml")
                                            ' Change new FileName in TVServer DB
                                            DBFileName = NewFileName
                                            IdentifyRecord = IdentifyRecord + 1
                                            Console.WriteLine("XML File renamed")
                                        Else
                                            ' Change new FileName in TVServer DB
                                            DBFileName = RecordFileName
                                            NotIdentifyXML = NotIdentifyXML + 1
                                            Console.WriteLine("XML File not renamed")
                                        End If
                                    End If
                                    ' Runs for every finished match whether or not the file moved.
                                    ' Backslashes and apostrophes in the path are doubled so the
                                    ' path stays inside the quoted SQL literal.
                                    DBZugriff.TVServerDBWrite("UPDATE recording" & _
                                                     " SET" & _
                                                     " seriesNum = '" & DBZugriff.SQLReader.Item("SeasonIndex") & "'," & _
                                                     " episodeNum = '" & DBZugriff.SQLReader.Item("EpisodeIndex") & "'," & _
                                                     " fileName = '" & Replace(Replace(DBFileName, "\", "\\"), "'", "''") & "'" & _
                                                     " WHERE idRecording = '" & DBZugriff.TVServerReader.Item("idRecording") & "'")
                                    ' Marks the recording as found and leaves the episode loop
                                    ' after the first finished match, so shorter names are not
                                    ' tried.
                                    FoundInTV = True
                                    ' Prints the numbers as, for example, "S2E5" for season 2,
                                    ' episode 5.
                                    Console.WriteLine("------------------------------------------------> S" & DBZugriff.SQLReader.Item("SeasonIndex") & "E" & DBZugriff.SQLReader.Item("EpisodeIndex"))
                                    Exit While
                                    ' If Episode is recording exit
                                Else
                                    Console.WriteLine("Epsiode (TVServer DB): " & DBZugriff.TVServerReader.Item("EpisodeName"))
                                    Console.WriteLine("Epsiode (TVSeries DB): " & DBZugriff.SQLReader.Item("EpisodeName"))
                                    Console.WriteLine("------------------------------------------------> is recording, try later")
                                    FoundInTV = True
                                    IdentifyIsRecording = IdentifyIsRecording + 1
                                End If
                            End If
                        End While
                        ' If not found cahnge in TVServe
                        If Not FoundInTV Then
                            Console.WriteLine("Epsiode (TVServer DB): " & DBZugriff.TVServerReader.Item("EpisodeName"))
                            Console.WriteLine("Epsiode (TVSeries DB): Episode not found")
                            Console.WriteLine("------------------------------------------------> not found in TVSeries DB")
                            UnIdentify = UnIdentify + 1
                        End If
                        DBZugriff.TVSeriesDBReadClose()
                        Console.WriteLine("")
                    End If
                    ' Closes the count reader for every recording, whether or not its title
                    ' matched.
                    DBZugriff.TVSeriesDBCountClose()
                End While
                DBZugriff.TvServerDBReadClose()

                Console.WriteLine("")
                Console.WriteLine("")
                Console.WriteLine("Summary")
                Console.WriteLine("-------------------------------------------------")
                Console.WriteLine(Identify & " Episodes identified & updated")
                ' Both file-count lines use the label of the last match only, so one label can
                ' describe counts gathered under different branches.
                If IdentifyFile <> Nothing Then
                    Console.WriteLine(IdentifyRecord & " " & IdentifyFile)
                End If
                If IdentifyFile <> Nothing Then
                    Console.WriteLine(NotIdentifyXML & " not " & IdentifyFile)
                End If
                Console.WriteLine("")
                Console.WriteLine(IdentifyIsRecording & " Episodes identified, but recording at the moment")
                Console.WriteLine(UnIdentify & " Episodes not found in MPSeries DB")

                ' EndDelay keeps the summary on screen before the program exits.
                Threading.Thread.Sleep(Setting.SettingsFileRead(Setting.SettingOption.EndDelay))
            Catch ex As Exception
                ' Any database or file error ends the whole run here, and its message is shown in
                ' a message box.
                MsgBox(ex.Message)
            End Try
        End If
    End Sub

    ' A database value used as a single name inside the file pattern
    Private Function PathPart(ByVal value As Object) As String
        ' Turns one database value into a single file-name segment: both directory separators and
        ' every character invalid in file names become underscores, e.g. "AC/DC: Live" becomes
        ' "AC_DC_ Live".
        Dim part As String = CStr(value)
        part = part.Replace(Path.DirectorySeparatorChar, "_"c).Replace(Path.AltDirectorySeparatorChar, "_"c)
        For Each invalid As Char In Path.GetInvalidFileNameChars()
            part = part.Replace(invalid, "_"c)
        Next
        ' A value made only of dots and spaces, such as "." or "..", would name the current or
        ' parent folder, so its dots become underscores ("..", for example, becomes "__").
        If part.Contains(".") AndAlso part.Trim(" "c, "."c).Length = 0 Then
            part = part.Replace("."c, "_"c)
        End If
        Return part
    End Function

    ''' <summary>
    ''' Sets the season and episode numbers in the sidecar XML from the episode reader's current
    ''' row, so it must be called while that reader is on the matched episode.
    ''' </summary>
    Private Sub WriteXMLFile(ByVal XMLFileName As String)
        ' The empty namespace means only SimpleTag and value elements without a namespace are
        ' found.
        Dim ns As XNamespace = ""

        Dim SimpleTag As XName = ns.GetName("SimpleTag")
        Dim ChildSimpleTag As XName = ns.GetName("value")
        Try
            ' Write season
            Dim xmlTvSeriesDocument As XDocument = XDocument.Load(XMLFileName)
            ' Picks the value elements under a SimpleTag whose first earlier sibling reads
            ' SERIESNUM, as in a SimpleTag holding a name of SERIESNUM followed by its value;
            ' setting Value changes the first of them.
            Dim SeriesNum = From element In xmlTvSeriesDocument.Descendants.Elements(SimpleTag).Elements(ChildSimpleTag) _
                            Where element.ElementsBeforeSelf.Value = "SERIESNUM"
            SeriesNum.Value = CStr(DBZugriff.SQLReader.Item("SeasonIndex"))
            ' Write episode
            Dim EpisodeNum = From element In xmlTvSeriesDocument.Descendants.Elements(SimpleTag).Elements(ChildSimpleTag) _
                            Where element.ElementsBeforeSelf.Value = "EPISODENUM"
            EpisodeNum.Value = CStr(DBZugriff.SQLReader.Item("EpisodeIndex"))

            Console.WriteLine("XML File updated")
            xmlTvSeriesDocument.Save(XMLFileName)
            xmlTvSeriesDocument = Nothing
        Catch XMLFileNotExist As Exception
            Console.WriteLine("XML File not found")
        End Try

    End Sub
End Module
