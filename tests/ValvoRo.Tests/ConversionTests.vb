''' <summary>
''' Drives the main form through its find-file button or, by reflection, its private conversion,
''' merging, filtering and saving methods, then checks output.txt, CombinedOutput.txt, the
''' merged-file list and the result box. Settings files written before ShownForm set the offset and
''' equipment, because the form reads them at load. The expected records show one shape for both
''' formats: renumbered index, unsigned latitude and longitude, and a local timestamp.
''' </summary>
Public Class ConversionTests
    Inherits InTempDir

    ''' <summary>
    ''' The first row of every P10 log written here; the merge must strip it, as the CombinedOutput
    ''' check shows.
    ''' </summary>
    Private Const Header As String = "INDEX,TAG,DATE,TIME,LATITUDE N/S,LONGITUDE E/W,HEIGHT,SPEED,HEADING"

    ''' <summary>Writes a file in a folder of its own under the working directory and returns its full path.</summary>
    Private Function WriteLog(folder As String, name As String, ParamArray lines() As String) As String
        Directory.CreateDirectory(Path.Combine(WorkDir, folder))
        Dim fullName = Path.Combine(WorkDir, folder, name)
        File.WriteAllLines(fullName, lines)
        Return fullName
    End Function

    ''' <summary>Chooses the file in the open dialog as Find Input File(s) asks for it, and gives no save name.</summary>
    Private Shared Sub FindFile(form As frmMain, fullName As String)
        form.OpenFileDialog1.FileName = fullName
        ' The empty answer leaves the save prompt blank, which keeps output.txt where it is.
        Answering("", AddressOf form.btnFindFile.PerformClick)
    End Sub

    Private Shared Sub AssertShownAndWritten(form As frmMain, records As String)
        Assert.Equal(records, File.ReadAllText("output.txt"))
        ' Only the carriage returns are dropped before comparing, so the box may show line breaks
        ' either way.
        Assert.Equal(records.Replace(vbCr, ""), form.txtComplete.Text.Replace(vbCr, ""))
    End Sub

    <Fact>
    Public Sub P10DayIsMergedConvertedAndShown()
        WriteLog("logs", "05b.csv", Header, "3,T,240715,093015,33.9000000S,018.4000000E,10,0,0")
        WriteLog("logs", "06a.csv", Header, "1,T,240716,080000,34.0000000S,018.5000000E,10,0,0")
        Dim chosen = WriteLog("logs", "05a.csv", Header, "1,T,240715,093005,33.8000000S,018.3000000E,10,0,0", "2,C,240715,093010,33.8500000S,018.3500000E,10,0,0")
        ' With an offset of 5 seconds, 09:30:05 less 5 s plus the default 2 hour zone gives
        ' 11:30:00.
        File.WriteAllText("ValvoRo_OffsetSecond.cvs", "5")
        Dim form = ShownForm()

        FindFile(form, chosen)

        ' Only files sharing the chosen file's day prefix 05 are merged, in name order,
        ' upper-cased and numbered, so 06a.csv is left out.
        Assert.Equal({"0:05A.CSV", "1:05B.CSV"}, form.lstMergedFiles.Items.Cast(Of String)())
        Assert.DoesNotContain("INDEX", File.ReadAllText("CombinedOutput.txt"))
        ' The C-tagged row is dropped and the rest renumbered, so the 09:30:15 row in 05b becomes
        ' record 2 at 11:30:10.
        Dim records = "1,33.8000000,018.3000000,2024/07/15 11:30:00" & vbCrLf & "2,33.9000000,018.4000000,2024/07/15 11:30:10" & vbCrLf
        AssertShownAndWritten(form, records)

        ' A culture with dots for date and time separators gives the same records.
        Threading.Thread.CurrentThread.CurrentCulture = New Globalization.CultureInfo("fi-FI")
        FindFile(form, chosen)
        AssertShownAndWritten(form, records)
    End Sub

    <Fact>
    Public Sub GpxTrackIsConvertedAndShown()
        Dim chosen = WriteLog("gpx", "track.gpx", "<gpx><trk><trkseg>",
                              "<trkpt lat=""-33.91"" lon=""18.42"">", "  <ele>10</ele>", "  <time>2024-07-15T09:30:05Z</time>", "</trkpt>",
                              "<trkpt lat=""-33.92"" lon=""18.43""><time>2024-07-15T09:30:15Z</time></trkpt>",
                              "</trkseg></trk></gpx>")
        ' Selects GPX equipment at load; no offset file is written, so times only gain the 2
        ' hours.
        File.WriteAllText("ValvoRo_Equipment.cvs", "GPX")
        Dim form = ShownForm()

        FindFile(form, chosen)

        Assert.Equal({"track.gpx"}, form.lstMergedFiles.Items.Cast(Of String)())
        AssertShownAndWritten(form, "1,33.9100000,18.4200000,2024/07/15 11:30:05" & vbCrLf & "2,33.9200000,18.4300000,2024/07/15 11:30:15" & vbCrLf)

        ' Fractional seconds, under a culture with dots for separators, are cut; a file with no track point gives nothing.
        Threading.Thread.CurrentThread.CurrentCulture = New Globalization.CultureInfo("fi-FI")
        ' Calls the private converter directly, with no dialog, on a point whose half second must
        ' not round up.
        Run(form, "Convert_GPX_File", WriteLog("gpx", "fraction.gpx", "<trkpt lat=""-33.93"" lon=""18.44""><time>2024-07-15T09:30:25.5Z</time></trkpt>"))
        AssertShownAndWritten(form, "1,33.9300000,18.4400000,2024/07/15 11:30:25" & vbCrLf)
        Run(form, "Convert_GPX_File", WriteLog("gpx", "empty.gpx", "<gpx></gpx>"))
        Assert.False(File.Exists("output.txt"))
        Assert.Equal("", form.txtComplete.Text)
    End Sub

    <Fact>
    Public Sub FilterDropsRecordsUnderFiveSecondsApartOnlyWhenChecked()
        ' Record 2 comes 4 s after record 1 and is dropped; record 3 comes 5 s after record 1 and
        ' stays, renumbered 2.
        Dim records = "1,1,2,2024/07/15 10:00:00" & vbCrLf & "2,3,4,2024/07/15 10:00:04" & vbCrLf & "3,5,6,2024/07/15 10:00:05" & vbCrLf
        Dim form = ShownForm()

        File.WriteAllText("output.txt", records)
        ' The checkbox starts checked, so this first call filters.
        form.Remove_logs_less_than_5_seconds_apart()
        Assert.Equal("1,1,2,2024/07/15 10:00:00" & vbCrLf & "2,5,6,2024/07/15 10:00:05" & vbCrLf, File.ReadAllText("output.txt"))

        form.CheckBox_5Sec.Checked = False
        File.WriteAllText("output.txt", records)
        form.Remove_logs_less_than_5_seconds_apart()
        Assert.Equal(records, File.ReadAllText("output.txt"))
    End Sub

    <Fact>
    Public Sub SaveMovesOutputToTheTypedNameAsCsv()
        Dim saves = Directory.CreateDirectory(Path.Combine(WorkDir, "saves")).FullName
        File.WriteAllText("ValvoRo_LastdriveName.cvs", saves)
        File.WriteAllText("output.txt", "1,1,2,2024/07/15 10:00:00" & vbCrLf)
        Dim form = ShownForm()

        Answering("", Sub() Run(form, "SaveTheResults"))
        Assert.True(File.Exists("output.txt"))
        Assert.Empty(Directory.GetFiles(saves))

        ' The typed extension is replaced by .csv, and the file goes to the folder read from
        ' ValvoRo_LastdriveName.cvs.
        Answering("A3012.txt", Sub() Run(form, "SaveTheResults"))
        Assert.Equal("1,1,2,2024/07/15 10:00:00" & vbCrLf, File.ReadAllText(Path.Combine(saves, "A3012.csv")))
        Assert.False(File.Exists("output.txt"))
    End Sub

    <Fact>
    Public Sub BadP10RowsAreDroppedAndEmptyInputGivesNothing()
        ' Row 1 lacks a latitude and row 2 has an impossible time, so only row 3 survives,
        ' renumbered 1.
        Dim chosen = WriteLog("logs", "05a.csv", Header,
                              "1,T,240715,093005,,018.3000000E,10,0,0",
                              "2,T,240715,999999,33.8000000S,018.3000000E,10,0,0",
                              "3,T,240715,093020,33.9000000S,018.4000000E,10,0,0")
        Directory.CreateDirectory(Path.Combine(WorkDir, "empty"))
        Dim form = ShownForm()

        Run(form, "Convert_P10_File", chosen)
        Assert.Equal("1,33.9000000,018.4000000,2024/07/15 11:30:20" & vbCrLf, File.ReadAllText("output.txt"))
        ' A file holding only a C-tagged row leaves no output at all.
        Run(form, "Convert_P10_File", WriteLog("logs", "07a.csv", Header, "1,C,240717,093005,33.8000000S,018.3000000E,10,0,0"))
        Assert.False(File.Exists("output.txt"))
        Assert.Equal("", form.txtComplete.Text)
        ' A folder with no file of that day gives an empty merge.
        Assert.Equal("", Run(form, "MergeFilesOfTheDay", Path.Combine(WorkDir, "empty"), "05"))
    End Sub
End Class
