''' <summary>
''' One run of the built program as its users start it: a copy of its output folder, its
''' Settings.xml pointed at this run, MariaDB from stubs/start.sh (which empties `recording`), a
''' TVSeries database and recordings with their XML tag files and rows, then mono with
''' MONO_IOMAP=all on the display that the test command starts (xvfb-run).
''' </summary>
Public Class RecordingRun
    Public ReadOnly Folder As String = Path.Combine(Path.GetTempPath(), "irs-test-" & Guid.NewGuid().ToString("N"))
    Public ReadOnly Recordings As String = Path.Combine(Folder, "Recordings")
    Private ReadOnly Program As String = Path.Combine(Folder, "program")
    Private Shared ReadOnly Root As String = Path.GetFullPath(Path.Combine(ProgramDir, "../../../.."))

    Private Shared ReadOnly Property ProgramDir As String
        Get
            Return GetType(RecordingRun).Assembly.GetCustomAttributes(GetType(Reflection.AssemblyMetadataAttribute), False) _
                .Cast(Of Reflection.AssemblyMetadataAttribute)().First(Function(a) a.Key = "ProgramDir").Value
        End Get
    End Property

    Public Sub New(series As String, episodes As String, Optional file As String = "(Serie) - S(SeasonNum)E(EpisodeNum).(Episode).(ext)", Optional moveFile As Integer = 0)
        Directory.CreateDirectory(Recordings)
        Shell("bash", """" & Root & "/stubs/start.sh""")
        Shell("cp", "-r """ & ProgramDir & """ """ & Program & """")
        Shell("sqlite3", """" & Folder & "/tv.db3"" "".read '" & Root & "/stubs/tvseries.sql'"" ""INSERT INTO online_series VALUES " &
              series & "; INSERT INTO online_episodes VALUES " & episodes & """")
        ' The shipped Settings.xml, pointed at this run's files
        Dim settings = XDocument.Load(Path.Combine(Program, "Settings.xml"))
        settings.Root.SetElementValue("DBPath_MPTVSeries", Folder & "/tv.db3")
        settings.Root.SetElementValue("File", file)
        settings.Root.SetElementValue("MoveFile", moveFile)
        settings.Root.SetElementValue("SeriesPath", Folder & "/Series\(Serie)\Season (SeasonNum)")
        settings.Save(Path.Combine(Program, "Settings.xml"))
    End Sub

    ''' <summary>A recording file, its XML tag file and its row, not yet numbered.</summary>
    Public Sub AddRecording(name As String, title As String, episode As String, Optional isRecording As Integer = 0)
        File.WriteAllText(Path.Combine(Recordings, name & ".ts"), name)
        Call New XElement("Tags", New XElement("Tag",
            New XElement("SimpleTag", New XElement("name", "TITLE"), New XElement("value", title)),
            New XElement("SimpleTag", New XElement("name", "SERIESNUM"), New XElement("value", "")),
            New XElement("SimpleTag", New XElement("name", "EPISODENUM"), New XElement("value", "")))).Save(Path.Combine(Recordings, name & ".xml"))
        Mariadb("INSERT INTO recording (title, episodeName, fileName, isRecording) VALUES ('" & title.Replace("'", "''") & "', '" &
                episode.Replace("'", "''") & "', '" & Recordings & "/" & name & ".ts', " & isRecording & ")")
    End Sub

    ''' <summary>Starts the program; a script given here runs beside it on the same display.</summary>
    Public Function Run(Optional beside As String = "") As String
        Return Shell("bash", "-c ""cd '" & Program & "' && MONO_IOMAP=all mono IRSIdentifyRecordedSeries.exe 2>&1 & " & beside & " wait""")
    End Function

    ''' <summary>seriesNum|episodeNum|fileName of the row of an episode.</summary>
    Public Function Row(episode As String) As String
        Return Mariadb("SELECT CONCAT_WS('|', seriesNum, episodeNum, fileName) FROM recording WHERE episodeName = '" & episode & "'").Trim()
    End Function

    Private Function Mariadb(query As String) As String
        Return Shell("mariadb", "--socket=/tmp/irs-stubs/mariadb/mysqld.sock -uroot --raw -N mptvdb -e """ & query & """")
    End Function

    Private Shared Function Shell(command As String, arguments As String) As String
        Dim info As New Diagnostics.ProcessStartInfo(command, arguments) With {.UseShellExecute = False, .RedirectStandardOutput = True}
        Using process = Diagnostics.Process.Start(info)
            Dim output = process.StandardOutput.ReadToEndAsync()
            Assert.True(process.WaitForExit(60000), command & " did not end")
            Assert.True(process.ExitCode = 0, command & " " & arguments & " failed: " & output.Result)
            Return output.Result
        End Using
    End Function
End Class
