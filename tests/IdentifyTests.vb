''' <summary>
''' End-to-end tests that build a TVSeries database of series and episodes through RecordingRun, add
''' recordings as a .ts file, an XML tag file and a `recording` row, and then run the program. Each
''' test then checks the renamed or moved files, the SERIESNUM and EPISODENUM tags, the row read
''' back with Row, and the summary the program prints.
''' </summary>
Public Class IdentifyTests
    Private Const Simpsons As String = "(1, 'The Simpsons')"
    ''' <summary>
    ''' Each tuple is series id, episode name, season and episode, and both episodes belong to
    ''' series 1 from Simpsons; "Hello Bart" therefore becomes S6E10.
    ''' </summary>
    Private Const Episodes As String = "(1, 'Hello Bart', 6, 10), (1, 'Fear of Flying', 6, 11)"

    <Fact>
    Public Sub RenamesInPlaceAndNumbersTheRecording()
        ' "Hello", read first, is only a part of "Hello Bart"
        Dim irs As New RecordingRun(Simpsons, "(1, 'Hello', 1, 2), " & Episodes)
        irs.AddRecording("rec1", "The Simpsons", "Hello Bart")
        irs.AddRecording("rec2", "The Simpsons", "Fear of Flying")
        ' With its tag file gone, rec2 must still be renamed and its row numbered, as the asserts
        ' on "Fear of Flying" check.
        File.Delete(Path.Combine(irs.Recordings, "rec2.xml"))
        Dim output = irs.Run()

        Dim renamed = Path.Combine(irs.Recordings, "The Simpsons - S6E10.Hello Bart")
        Assert.True(File.Exists(renamed & ".ts"))
        Assert.False(File.Exists(Path.Combine(irs.Recordings, "rec1.ts")))
        Dim values = XDocument.Load(renamed & ".xml").Descendants("SimpleTag").ToDictionary(Function(t) t.Element("name").Value, Function(t) t.Element("value").Value)
        Assert.Equal("6", values("SERIESNUM"))
        Assert.Equal("10", values("EPISODENUM"))
        ' Row gives seriesNum|episodeNum|fileName, and the rewritten fileName joins with a
        ' backslash where AddRecording wrote "/".
        Assert.Equal("6|10|" & irs.Recordings & "\The Simpsons - S6E10.Hello Bart.ts", irs.Row("Hello Bart"))
        Assert.Equal("6|11|" & irs.Recordings & "\The Simpsons - S6E11.Fear of Flying.ts", irs.Row("Fear of Flying"))
        Assert.True(File.Exists(Path.Combine(irs.Recordings, "The Simpsons - S6E11.Fear of Flying.ts")))
        Assert.Contains("2 Episodes identified & updated", output)
        Assert.Contains("2 renamed", output)
    End Sub

    <Fact>
    Public Sub MovesIntoTheSeriesFolderOrRenamesInPlaceWhenTaken()
        ' moveFile:=1 sends files to the SeriesPath from Settings.xml, here Series\(Serie)\Season
        ' (SeasonNum) under the run's folder.
        Dim irs As New RecordingRun(Simpsons, Episodes & ", (1, 'Bart of Darkness', 6, 1)", moveFile:=1)
        irs.AddRecording("rec1", "The Simpsons", "Hello Bart")
        irs.AddRecording("rec2", "The Simpsons", "Fear of Flying")
        irs.AddRecording("rec3", "The Simpsons", "Bart of Darkness")
        File.Delete(Path.Combine(irs.Recordings, "rec3.xml"))
        Dim season = Path.Combine(irs.Folder, "Series", "The Simpsons", "Season 6")
        Directory.CreateDirectory(season)
        ' Taking the S6E11 name in the season folder makes "Fear of Flying" stay in Recordings,
        ' renamed there with its XML.
        File.WriteAllText(Path.Combine(season, "The Simpsons - S6E11.Fear of Flying.ts"), "taken")
        irs.Run()

        Assert.True(File.Exists(Path.Combine(season, "The Simpsons - S6E10.Hello Bart.ts")))
        Assert.True(File.Exists(Path.Combine(season, "The Simpsons - S6E10.Hello Bart.xml")))
        Assert.True(File.Exists(Path.Combine(irs.Recordings, "The Simpsons - S6E11.Fear of Flying.ts")))
        Assert.True(File.Exists(Path.Combine(irs.Recordings, "The Simpsons - S6E11.Fear of Flying.xml")))
        Assert.EndsWith("Season 6\The Simpsons - S6E10.Hello Bart.ts", irs.Row("Hello Bart"))
        ' Season 6, episode 1 gives "S6E1" with no zero padding, and rec3 moves even without its
        ' tag file.
        Assert.EndsWith("Season 6\The Simpsons - S6E1.Bart of Darkness.ts", irs.Row("Bart of Darkness"))
    End Sub

    <Fact>
    Public Sub LeavesRecordingNotFoundAndUnknownSeriesAlone()
        Dim irs As New RecordingRun(Simpsons, "(1, '', 1, 1), " & Episodes)
        ' isRecording 1 marks a recording still being made, which is counted but not touched.
        irs.AddRecording("rec1", "The Simpsons", "Hello Bart", isRecording:=1)
        irs.AddRecording("rec2", "The Simpsons", "Lisa on Ice")
        irs.AddRecording("rec3", "Tagesschau", "20 Uhr")
        Dim output = irs.Run()

        For Each row In {"rec1|Hello Bart", "rec2|Lisa on Ice", "rec3|20 Uhr"}.Select(Function(r) r.Split("|"c))
            Assert.True(File.Exists(Path.Combine(irs.Recordings, row(0) & ".ts")))
            ' Untouched rows keep empty numbers and the "/" path that AddRecording stored.
            Assert.Equal("||" & irs.Recordings & "/" & row(0) & ".ts", irs.Row(row(1)))
        Next
        Assert.Contains("0 Episodes identified & updated", output)
        Assert.Contains("1 Episodes identified, but recording at the moment", output)
        Assert.Contains("1 Episodes not found in MPSeries DB", output)
    End Sub

    <Fact>
    Public Sub PatternWithoutATagOpensTheWarningUntilExit()
        ' This pattern has no (SeasonNum) or (EpisodeNum) tags.
        Dim irs As New RecordingRun(Simpsons, Episodes, file:="(Serie) - (Episode).(ext)")
        irs.AddRecording("rec1", "The Simpsons", "Hello Bart")
        ' xdotool waits for the "Warning" window and presses Return so the program can exit, and
        ' Run then waits for both processes.
        Dim output = irs.Run("xdotool search --sync --name Warning windowfocus --sync key Return;")

        Assert.True(File.Exists(Path.Combine(irs.Recordings, "rec1.ts")))
        Assert.DoesNotContain("Summary", output)
    End Sub

    <Fact>
    Public Sub TitleWithApostropheAndParenthesesFindsItsSeriesAndSeparatorsBecomeUnderscores()
        ' The SQL literal doubles the apostrophe, just as AddRecording does for the row.
        Dim irs As New RecordingRun("(2, 'Grey''s Anatomy (2005)')", "(2, 'Either/Or', 1, 4)")
        irs.AddRecording("rec1", "Grey's Anatomy (2005)", "Either/Or")
        irs.Run()

        ' The "/" in the episode name becomes "_" in the file name.
        Assert.True(File.Exists(Path.Combine(irs.Recordings, "Grey's Anatomy (2005) - S1E4.Either_Or.ts")))
    End Sub
End Class
