' Converts rally logger recordings into a numbered CSV of latitude, longitude and shifted
' date-time, then moves it into a folder the user picks. The recordings are either comma-separated
' P10 logs or GPX tracks. Picking a file starts the chain: for P10 the same-day logs are first
' appended into CombinedOutput.txt, one of the two converters writes output.txt,
' Remove_logs_less_than_5_seconds_apart rewrites that file in place, and SaveTheResults moves it
' away. These work files use relative names, so they sit in the process's current folder, as do
' the ValvoRo_*.cvs settings read at load and written at closing. The form fields carry the
' folders, time zone hours and offset seconds between those steps, and each converter reads the
' offsets at the moment it runs.
Imports System
Imports System.IO
Imports System.Text
Public Class frmMain
    Private Const gbl_Version As String = "Ver 2024 Ver4 ( July 2024 )"
    Private gbl_InputFolder As String = "" 'Current folder that the user can change by selecting a file
    Private gbl_SaveFolder As String = "" 'Where file was last saved (to)
    ''' <summary>
    ''' Seconds subtracted from every converted timestamp; kept in step with numOffsetSecond and
    ''' saved on closing.
    ''' </summary>
    Private gbl_OffsetSeconds As Integer = 0
    ''' <summary>
    ''' Hours added to every converted timestamp; 2 is also the load fallback when no saved value
    ''' file exists.
    ''' </summary>
    Private gbl_TimeZoneHours As Integer = 2
#Region "Find file to convert and then convert"
    ''' <summary>
    ''' Asks for the source file, converts it according to the chosen equipment and then offers to
    ''' save. The converters leave their result in output.txt, which SaveTheResults moves, so the
    ''' save step follows every accepted file choice.
    ''' </summary>
    Private Sub btnFindFile_Click(sender As Object, e As EventArgs) Handles btnFindFile.Click
        OpenFileDialog1.Title = "Please select a file to convert"
        OpenFileDialog1.InitialDirectory = gbl_InputFolder
        txtComplete.Text = ""
        ' DoEvents lets the cleared text box repaint before the modal dialog opens.
        System.Windows.Forms.Application.DoEvents()
        If OpenFileDialog1.ShowDialog() = DialogResult.OK Then
            lblSourceFileLocation.Text = OpenFileDialog1.FileName
            ' Keeps the folder of the chosen file, without the trailing separator, as the next
            ' starting folder.
            gbl_InputFolder = Mid(OpenFileDialog1.FileName, 1, OpenFileDialog1.FileName.LastIndexOf(Path.DirectorySeparatorChar))

            Label_Wait.Visible = True
            lblSourceFileLocation.Visible = True
            ' Repaints so the wait label shows before the conversion blocks the UI thread.
            System.Windows.Forms.Application.DoEvents()

            If rdoP10.Checked Then
                Dim MergedFile As String = ""
                lstMergedFiles.Items.Clear()
                ' Mid is one-based and LastIndexOf zero-based, so +2 starts just after the last
                ' separator; the first two characters of the file name pick the day. Example:
                ' C:\Logs\05a.csv gives 05.
                MergedFile = MergeFilesOfTheDay(gbl_InputFolder, Mid(OpenFileDialog1.FileName, OpenFileDialog1.FileName.LastIndexOf(Path.DirectorySeparatorChar) + 2, 2))
                ' An empty result means the folder held no .csv files, so the chosen file is
                ' converted on its own.
                If MergedFile = "" Then
                    lstMergedFiles.Items.Add("No Merged Files Found")
                    Convert_P10_File(lblSourceFileLocation.Text)
                Else
                    Convert_P10_File(MergedFile)
                End If

            End If

            Label_Wait.Visible = False
            lblSourceFileLocation.Visible = False
            'Next lines are to actually process a GPX file to a CSV file
            If rdoGPXFiles.Checked Then
                Dim strSourceFileName As String = ""
                ' Mid from LastIndexOf + 2 yields the text after the last separator, the bare file
                ' name shown in the list.
                strSourceFileName = Mid(lblSourceFileLocation.Text, lblSourceFileLocation.Text.LastIndexOf(Path.DirectorySeparatorChar) + 2).Trim
                lstMergedFiles.Items.Clear()
                lstMergedFiles.Items.Add(strSourceFileName)
                If rdoGPXFiles.Checked Then
                    Convert_GPX_File(lblSourceFileLocation.Text)
                End If
            End If
            SaveTheResults()
        End If
    End Sub
    ''' <summary>
    ''' Appends every .csv file in PathToCheck whose name starts with DayToCheck into
    ''' CombinedOutput.txt and returns that name. Both sides are upper-cased, so 05a.csv and 05A.CSV
    ''' both match day 05. An empty string is returned only when the folder holds no .csv file at
    ''' all.
    ''' </summary>
    Private Function MergeFilesOfTheDay(PathToCheck As String, DayToCheck As String)
        Dim CombinedOutput As String = "CombinedOutput.txt"
        Dim TempFilename As String = ""
        ' The earlier combined file is removed first because CopyDataToMasterFile appends, and old
        ' rows would otherwise lead the new day.
        If My.Computer.FileSystem.FileExists(CombinedOutput) Then
            My.Computer.FileSystem.DeleteFile(CombinedOutput)
        End If

        Dim FilesInDir = Directory.GetFiles(PathToCheck, "*.csv")

        ' Sorting the paths makes the rows follow file name order, so 05a.csv comes before 05b.csv
        ' in the combined file.
        Array.Sort(FilesInDir)
        If FilesInDir.Count > 0 Then

            Dim TotalFilesInDir As Integer = FilesInDir.Count - 1
            For MyCount As Integer = 0 To TotalFilesInDir
                TempFilename = Path.GetFileName(FilesInDir(MyCount))
                TempFilename = UCase(TempFilename)
                If Mid(TempFilename, 1, 2) = UCase(DayToCheck) Then
                    ' The list shows each merged file's position in the sorted list and its
                    ' upper-cased name.
                    lstMergedFiles.Items.Add($"{MyCount}:{TempFilename}")
                    CopyDataToMasterFile(CombinedOutput, PathToCheck & "\" & TempFilename)
                End If
            Next
        Else
            CombinedOutput = ""
        End If
        Return CombinedOutput
    End Function
    ''' <summary>
    ''' Reads newfile line by line, drops lines equal to the exact header text, and appends the rest
    ''' to Masterfile in a single write, each line ended with CRLF. Only an exact header match is
    ''' removed here, but Convert_P10_File also skips any line whose first field is INDEX, so a
    ''' header with other spacing still stays out of the output.
    ''' </summary>
    Private Sub CopyDataToMasterFile(Masterfile As String, newfile As String)

        Dim MyInput As String = ""
        Dim CombinedInput As String = ""
        Dim NewFileContents As StreamReader = My.Computer.FileSystem.OpenTextFileReader(newfile)
        Do
            MyInput = NewFileContents.ReadLine
            If MyInput IsNot Nothing Then
                If Not MyInput = "INDEX,TAG,DATE,TIME,LATITUDE N/S,LONGITUDE E/W,HEIGHT,SPEED,HEADING" Then
                    CombinedInput = CombinedInput & MyInput & vbCrLf
                End If
            End If
        Loop Until MyInput Is Nothing
        My.Computer.FileSystem.WriteAllText(Masterfile, CombinedInput, True)
        NewFileContents.Close()
    End Sub
#End Region
    ''' <summary>
    ''' Restores the settings saved by Form1_FormClosing from ValvoRo_*.cvs files in the current
    ''' folder, falling back to defaults when a file is absent.
    ''' </summary>
    Private Sub Form1_Load(sender As Object, e As EventArgs) Handles MyBase.Load

        Me.Text = "DRAVIVIO Rally: " & gbl_Version
        lblSourceFileLocation.Text = "Path Unknown"
        ' A missing or blank folder file falls back to C:\ as the dialog start folder.
        If My.Computer.FileSystem.FileExists("ValvoRo_FirstDriveName.cvs") Then
            Dim readText2 As String = My.Computer.FileSystem.ReadAllText("ValvoRo_FirstDriveName.cvs", System.Text.Encoding.ASCII)
            readText2 = readText2.Trim
            If Not readText2 = "" Then
                gbl_InputFolder = readText2
            Else
                gbl_InputFolder = "C:\"
            End If
        Else
            gbl_InputFolder = "C:\"
        End If

        If My.Computer.FileSystem.FileExists("ValvoRo_LastdriveName.cvs") Then
            Dim readText3 As String = My.Computer.FileSystem.ReadAllText("ValvoRo_LastdriveName.cvs", System.Text.Encoding.ASCII)
            readText3 = readText3.Trim
            If Not readText3 = "" Then
                gbl_SaveFolder = readText3
            Else
                gbl_SaveFolder = "C:\"
            End If
        Else
            gbl_SaveFolder = "C:\"
        End If

        If My.Computer.FileSystem.FileExists("ValvoRo_OffsetSecond.cvs") Then
            Dim readText4 As String = My.Computer.FileSystem.ReadAllText("ValvoRo_OffsetSecond.cvs", System.Text.Encoding.ASCII)
            readText4 = readText4.Trim
            If Not readText4 = "" Then
                ' CInt needs a whole number here; the value then drives numOffsetSecond, whose
                ' ValueChanged writes it back into the same field.
                gbl_OffsetSeconds = CInt(readText4)
            Else
                gbl_OffsetSeconds = 0
            End If
        Else
            gbl_OffsetSeconds = 0
        End If
        numOffsetSecond.Value = gbl_OffsetSeconds

        If My.Computer.FileSystem.FileExists("ValvoRo_TimeZoneHours.cvs") Then
            Dim readText5 As String = My.Computer.FileSystem.ReadAllText("ValvoRo_TimeZoneHours.cvs", System.Text.Encoding.ASCII)
            readText5 = readText5.Trim
            If Not readText5 = "" Then
                ' An empty time zone file gives 0 hours, while a missing one gives the default 2.
                gbl_TimeZoneHours = CInt(readText5)
            Else
                gbl_TimeZoneHours = 0
            End If
        Else
            gbl_TimeZoneHours = 2
        End If
        numTimeZoneHours.Value = gbl_TimeZoneHours

        ' Text other than P10 or GPX checks neither button from code and sets no dialog filter;
        ' with no file at all P10 is chosen.
        If My.Computer.FileSystem.FileExists("ValvoRo_Equipment.cvs") Then
            Dim readText1 As String = My.Computer.FileSystem.ReadAllText("ValvoRo_Equipment.cvs", System.Text.Encoding.ASCII)
            readText1 = readText1.Trim
            If readText1 = "P10" Then
                rdoP10.Checked = True
                OpenFileDialog1.Filter = "Rally files|*.csv"
            End If
            If readText1 = "GPX" Then
                rdoGPXFiles.Checked = True
                OpenFileDialog1.Filter = "Rally files|*.gpx"
            End If

        Else
            rdoP10.Checked = True
        End If

    End Sub
#Region "Find file to convert , Convert_P10_File"
    ''' <summary>
    ''' Returns the seconds since midnight of inDateAndTime as a string; the date part is ignored.
    ''' Example: 01:02:03 gives 3600 + 120 + 3 = 3723. Each two-digit text is converted to Long
    ''' implicitly.
    ''' </summary>
    Function dravivio_TIME2ssDoubleStr(ByVal inDateAndTime As Date) As String
        'Convert a given time to seconds
        Dim hrs As Long, mins As Long, secs As Long
        hrs = inDateAndTime.ToString("HH")
        mins = inDateAndTime.ToString("mm")
        secs = inDateAndTime.ToString("ss")
        dravivio_TIME2ssDoubleStr = CStr((hrs * 3600) + (mins * 60) + (secs))
    End Function

    ''' <summary>
    ''' Rewrites output.txt through output.tmp, renumbering rows from 1. When CheckBox_5Sec is
    ''' checked it also drops rows whose time lies within 4 seconds of the last kept row. It expects
    ''' the four-field rows both converters write: number, latitude, longitude and yyyy/MM/dd
    ''' HH:mm:ss. Without output.txt it does nothing.
    ''' </summary>
    Sub Remove_logs_less_than_5_seconds_apart()
        txtComplete.Text = ""
        System.Windows.Forms.Application.DoEvents()
        Dim Strings() As String
        Dim i As Integer
        Dim Totalstr As String = ""
        Dim MyCounter As Integer = 1
        Dim MyInput As String = ""
        Dim InputCount As Integer = 0

        Dim Totalstr2 As String = ""
        Dim OldDate As Date
        Dim NewDate As Date

        Dim SourceFile As String = "output.txt"
        ' The temp file is built by appends, so any leftover from an earlier run is removed first.
        If My.Computer.FileSystem.FileExists("output.tmp") Then
            My.Computer.FileSystem.DeleteFile("output.tmp")
        End If
        If My.Computer.FileSystem.FileExists("output.txt") Then
            Dim NewFileContents As StreamReader = My.Computer.FileSystem.OpenTextFileReader(SourceFile)
            ' Starting 1000 years back puts the first row far from OldDate, so it is always kept.
            OldDate = Now.AddYears(-1000)

            Do
                Try
                    MyInput = NewFileContents.ReadLine
                    If MyInput IsNot Nothing Then

                        InputCount = InputCount + 1

                        ' Separate the fields of the current record
                        Strings = Split(MyInput, ",")

                        ' Trim the fields that have embedded strings that may have spaces
                        ' These are strings that have quotes around them
                        For i = 0 To UBound(Strings)
                            Strings(i) = Trim$(Strings(i))
                        Next i

                        ' Write out the processed record
                        Totalstr = Strings(1) & "," & Strings(2) & "," & Strings(3)
                        ' The old row number in field 0 is dropped and the row renumbered from
                        ' MyCounter. A line with fewer than four fields or an unparsable time
                        ' throws and is skipped by the empty Catch, taking no number.
                        NewDate = DateTime.ParseExact(Strings(3), "yyyy/MM/dd HH:mm:ss", System.Globalization.CultureInfo.InvariantCulture)
                        If CheckBox_5Sec.Checked Then
                            Dim WriteRecord As Boolean = False
                            ' A row is kept only when it is more than 4 seconds after or before
                            ' the last kept time. Example: with 10:00:00 last kept, 10:00:04 is
                            ' dropped and 10:00:05 is kept and becomes the new reference. Times
                            ' going back by more than 4 seconds are kept too.
                            If NewDate > OldDate.AddSeconds(4) Then
                                WriteRecord = True
                            End If
                            If NewDate < OldDate.AddSeconds(-4) Then
                                WriteRecord = True
                            End If
                            If WriteRecord Then
                                ' Write out the processed record
                                Totalstr2 = Totalstr2 & MyCounter.ToString & "," & Totalstr & vbCrLf
                                MyCounter = MyCounter + 1 'the last increment by 1
                                OldDate = NewDate
                                ' InputCount counts lines read, not rows kept. The buffer is
                                ' therefore flushed only when the thousandth, two-thousandth and
                                ' so on line read is itself kept; otherwise it grows until such a
                                ' line or the final write.
                                If InputCount Mod 1000 = 0 Then
                                    My.Computer.FileSystem.WriteAllText("output.tmp", Totalstr2, True)
                                    Totalstr2 = ""
                                End If

                            End If
                        Else
                            ' Write out the processed record
                            Totalstr2 = Totalstr2 & MyCounter.ToString & "," & Totalstr & vbCrLf
                            MyCounter = MyCounter + 1 'the last increment by 1
                            OldDate = NewDate
                            If InputCount Mod 1000 = 0 Then
                                My.Computer.FileSystem.WriteAllText("output.tmp", Totalstr2, True)
                                Totalstr2 = ""
                            End If

                        End If

                    End If
                Catch ex As Exception
                End Try
            Loop Until MyInput Is Nothing
            If Not Totalstr2 = "" Then
                My.Computer.FileSystem.WriteAllText("output.tmp", Totalstr2, True)
            End If
            ' The source is closed before output.txt is deleted and the temp file renamed into its
            ' place.
            NewFileContents.Close()
            If My.Computer.FileSystem.FileExists("output.txt") Then
                My.Computer.FileSystem.DeleteFile("output.txt")
            End If
            If My.Computer.FileSystem.FileExists("output.tmp") Then
                My.Computer.FileSystem.RenameFile("output.tmp", "output.txt")
            End If

            txtComplete.Text = My.Computer.FileSystem.ReadAllText("output.txt", System.Text.Encoding.ASCII)
            System.Windows.Forms.Application.DoEvents()
        End If

    End Sub

    ''' <summary>
    ''' Converts a P10 log into output.txt, writing each T-tagged row as a running number, latitude,
    ''' longitude and shifted date-time, then filters the result through
    ''' Remove_logs_less_than_5_seconds_apart. SourceFile is either the single chosen log or the
    ''' merged CombinedOutput.txt.
    ''' </summary>
    Private Sub Convert_P10_File(ByVal SourceFile As String)
        txtComplete.Text = ""
        System.Windows.Forms.Application.DoEvents()
        Dim Strings() As String
        Dim i As Integer
        Dim Totalstr As String = ""
        Dim MyCounter As Integer = 1
        ' Rows are appended in batches, so the previous output.txt is deleted first.
        If My.Computer.FileSystem.FileExists("output.txt") Then
            My.Computer.FileSystem.DeleteFile("output.txt")
        End If

        Dim NewFileContents As StreamReader = My.Computer.FileSystem.OpenTextFileReader(SourceFile)
        Dim MyInput As String = ""
        Dim InputCount As Integer = 0
        Dim Totalstr2 As String = ""
        Do
            Try
                MyInput = NewFileContents.ReadLine
                If MyInput IsNot Nothing Then
                    InputCount = InputCount + 1
                    ' Separate the fields of the current record
                    Strings = Split(MyInput, ",")

                    ' Trim the fields that have embedded strings that may have spaces
                    ' These are strings that have quotes around them
                    For i = 0 To UBound(Strings)
                        Strings(i) = Trim$(Strings(i))
                    Next i

                    ' Write out the processed record
                    If Not Strings(0) = "INDEX" Then
                        ' Only records tagged T are converted; any other tag is skipped without
                        ' taking a row number.
                        If Strings(1) = "T" Then
                            'Write all the strings back
                            Totalstr = ""
                            ' Mid up to Length - 1 drops the last character of the latitude and
                            ' longitude fields. An empty field gives a negative length, which
                            ' throws and skips the line.
                            Totalstr = Totalstr & Mid(Strings(4), 1, Strings(4).Length - 1) & ","
                            Totalstr = Totalstr & Mid(Strings(5), 1, Strings(5).Length - 1) & ","


                            'Modify the date and time to standard format so comparison can be made
                            Dim CurrentDate As Date
                            Dim MyDate As String = ""
                            Dim MyTime As String = ""

                            MyDate = Strings(2)
                            MyTime = Strings(3)
                            ' The DATE and TIME fields are joined and read as yyMMddHHmmss.
                            ' Example: TIME 083005 is 08:30:05; with 2 time zone hours and 3
                            ' offset seconds it becomes 10:30:02. A shift past midnight moves the
                            ' date too, so 23:30:00 becomes 01:30:00 of the next day.
                            CurrentDate = DateTime.ParseExact(MyDate & MyTime, "yyMMddHHmmss", System.Globalization.CultureInfo.InvariantCulture)

                            'then add the offset
                            CurrentDate = CurrentDate.AddHours(gbl_TimeZoneHours)
                            CurrentDate = CurrentDate.AddSeconds(-gbl_OffsetSeconds)

                            'Now write out the date
                            Dim WriteDate As String = CurrentDate.ToString("yyyy_MM_dd HH:mm:ss", System.Globalization.CultureInfo.InvariantCulture)
                            WriteDate = WriteDate.Replace("_", "/")
                            Totalstr = Totalstr & WriteDate
                            Totalstr2 = Totalstr2 & MyCounter.ToString & "," & Totalstr & vbCrLf

                            MyCounter = MyCounter + 1
                            ' InputCount includes the header and untagged lines, so a batch is
                            ' written only when the line reaching a multiple of 1000 is a T row.
                            If InputCount Mod 1000 = 0 Then
                                My.Computer.FileSystem.WriteAllText("output.txt", Totalstr2, True)
                                Totalstr2 = ""
                            End If
                        End If
                    End If

                End If

            Catch ex As Exception
            End Try

        Loop Until MyInput Is Nothing
        ' The rows left after the last batch are written once the file ends, before the filter
        ' reopens output.txt.
        If Not Totalstr2 = "" Then
            My.Computer.FileSystem.WriteAllText("output.txt", Totalstr2, True)
        End If
        NewFileContents.Close()
        ' The filter rewrites output.txt, so the display must read it afterwards; with no record
        ' kept there is no output.txt.
        Remove_logs_less_than_5_seconds_apart()
        If My.Computer.FileSystem.FileExists("output.txt") Then txtComplete.Text = My.Computer.FileSystem.ReadAllText("output.txt", System.Text.Encoding.ASCII)
        System.Windows.Forms.Application.DoEvents()
    End Sub
#End Region
#Region "Find file to convert and then convert (GPX file though)"
    ''' <summary>
    ''' Converts a GPX track into output.txt, one row per trkpt element with number, latitude,
    ''' longitude and shifted date-time, then filters it like the P10 path. The text is scanned line
    ''' by line with string searches, not parsed as XML, so it relies on the layout those searches
    ''' expect.
    ''' </summary>
    Private Sub Convert_GPX_File(ByVal SourceFile As String)
        txtComplete.Text = ""
        System.Windows.Forms.Application.DoEvents()
        Dim WriteDate As String = ""
        Dim rallycorrectDate As Date

        Dim Totalstr As String = ""
        Dim NewFileContents As StreamReader = My.Computer.FileSystem.OpenTextFileReader(SourceFile)
        Dim MyCounter As Integer = 1
        Dim MyInput As String = ""
        Dim BufferInput As String = ""
        Dim CollectInput As Boolean = False
        Dim LATITUDE As String = ""
        Dim LONGITUDE As String = ""
        Dim TIME As String = ""
        Dim tempstr As String = ""
        If My.Computer.FileSystem.FileExists("output.txt") Then
            My.Computer.FileSystem.DeleteFile("output.txt")
        End If
        Do
            Try
                MyInput = NewFileContents.ReadLine
                If MyInput IsNot Nothing Then
                    ' CollectInput turns on at a line containing <trkpt lat= and off after
                    ' </trkpt>. While it is off the buffer is cleared at the end of each line, so
                    ' the buffer holds just the trimmed lines of the current point.
                    BufferInput = BufferInput & MyInput.Trim
                    If MyInput.Contains("<trkpt lat=") Then
                        CollectInput = True
                    End If
                    If MyInput.Contains("</trkpt>") Then

                        'IF ADDRESS HAS ANY DASHES ............DO IT THIS WAY HERE ONLY
                        'Collect Latitude
                        LATITUDE = Mid(BufferInput, BufferInput.IndexOf("lat=") + 6)
                        ' IndexOf is zero-based and Mid one-based, so + 6 skips lat= and the
                        ' opening quote, and the next double quote ends the value. Example: <trkpt
                        ' lat="45.123" lon="25.5"> yields 45.123 and 25.5, written as 45.1230000
                        ' and 25.5000000 after padding to 10 characters. Any minus sign is removed
                        ' before padding.
                        LATITUDE = Mid(LATITUDE, 1, LATITUDE.IndexOf(Chr(34)))
                        LATITUDE = LATITUDE.Replace("-", "")
                        LATITUDE = LATITUDE.PadRight(10, "0"c)


                        'collect Longitude
                        LONGITUDE = Mid(BufferInput, BufferInput.IndexOf("lon=") + 6)
                        LONGITUDE = Mid(LONGITUDE, 1, LONGITUDE.IndexOf(Chr(34)))
                        LONGITUDE = LONGITUDE.Replace("-", "")
                        LONGITUDE = LONGITUDE.PadRight(10, "0"c)


                        'Collect the time
                        TIME = Mid(BufferInput, BufferInput.IndexOf("<time>") + 7)
                        ' + 7 skips the six-character <time> tag, and the value must end with Z
                        ' directly followed by a closing tag. The T between date and time becomes
                        ' a space to match the ParseExact pattern.
                        TIME = Mid(TIME, 1, TIME.IndexOf("Z<"))
                        TIME = TIME.Replace("T", " ")

                        'NOW WRITE IT OUT
                        tempstr = ""


                        tempstr = tempstr & LATITUDE & ","
                        tempstr = tempstr & LONGITUDE & ","
                        ' FFFFFFF reads any fractional seconds, which the output format then
                        ' drops. The time zone hours and offset seconds shift the time as in
                        ' Convert_P10_File.
                        rallycorrectDate = DateTime.ParseExact(TIME, "yyyy-MM-dd HH:mm:ss.FFFFFFF", System.Globalization.CultureInfo.InvariantCulture)
                        'then add the offset
                        rallycorrectDate = rallycorrectDate.AddHours(gbl_TimeZoneHours)
                        rallycorrectDate = rallycorrectDate.AddSeconds(-gbl_OffsetSeconds)
                        'Now write out the date
                        WriteDate = rallycorrectDate.ToString("yyyy_MM_dd HH:mm:ss", System.Globalization.CultureInfo.InvariantCulture)
                        WriteDate = WriteDate.Replace("_", "/")
                        tempstr = tempstr & WriteDate

                        Totalstr = Totalstr & MyCounter.ToString & "," & tempstr & vbCrLf
                        MyCounter = MyCounter + 1
                        ' MyCounter has already moved to the next number, so batches are written
                        ' after rows 999, 1999 and so on.
                        If MyCounter Mod 1000 = 0 Then
                            My.Computer.FileSystem.WriteAllText("output.txt", Totalstr, True)
                            Totalstr = ""
                        End If
                        CollectInput = False
                    End If
                    ' Lines outside a track point, such as headers or metadata, are discarded
                    ' here.
                    If Not CollectInput Then BufferInput = ""
                End If
            Catch ex As Exception
            End Try
        Loop Until MyInput Is Nothing
        NewFileContents.Close()
        If Not Totalstr = "" Then
            My.Computer.FileSystem.WriteAllText("output.txt", Totalstr, True)
        End If

        'Delete logs with repeating co-ordinates
        Remove_logs_less_than_5_seconds_apart()

        If My.Computer.FileSystem.FileExists("output.txt") Then txtComplete.Text = My.Computer.FileSystem.ReadAllText("output.txt", System.Text.Encoding.ASCII)
        System.Windows.Forms.Application.DoEvents()
    End Sub
#End Region
#Region "Save and close - Code"
    ''' <summary>
    ''' Asks for a name, forces a .csv extension and moves output.txt into the chosen folder.
    ''' Example: A3012.txt becomes A3012.csv. Empty input or Cancel saves nothing. Because the file
    ''' is moved, a second save needs a new conversion. An error is shown and nothing is saved.
    ''' </summary>
    Private Sub SaveTheResults()
        Try
            Dim SaveFileName As String = ""
            SaveFileName = InputBox("Enter File Name to save for Satelite Rally program:" & vbCrLf & vbCrLf & "Use the following format XDnnn" & vbCrLf & "where X=ValvoRo D=Day nnn=Competor Number")
            If Not SaveFileName = "" Then
                ' Everything from the first dot on is replaced, so A3012.v2.txt also becomes
                ' A3012.csv.
                If SaveFileName.Contains(".") Then
                    SaveFileName = Mid(SaveFileName, 1, SaveFileName.IndexOf(".")) & ".csv"
                Else
                    SaveFileName = SaveFileName & ".csv"
                End If
                If Not SaveFileName = "" Then
                    FolderBrowserDialog1.SelectedPath = gbl_SaveFolder
                    If FolderBrowserDialog1.ShowDialog = DialogResult.OK Then
                        If My.Computer.FileSystem.FileExists(FolderBrowserDialog1.SelectedPath & "\" & SaveFileName) Then
                            If MessageBox.Show("There is already a file named: " & vbCrLf & FolderBrowserDialog1.SelectedPath & "\" & SaveFileName & vbCrLf & "Do you want to continue to overwrite the file??", "Continue?", MessageBoxButtons.YesNo) = DialogResult.Yes Then
                                ' With the overwrite flag the old file is replaced only by a move
                                ' that can be made, so a failed save keeps it.
                                My.Computer.FileSystem.MoveFile("output.txt", FolderBrowserDialog1.SelectedPath & "\" & SaveFileName, True)
                                ' The chosen folder is remembered only after a move succeeds, so
                                ' it becomes the next start folder and is saved on closing.
                                gbl_SaveFolder = FolderBrowserDialog1.SelectedPath
                                MessageBox.Show("File has been overwritten")
                            Else
                                MessageBox.Show("File did NOT save")
                            End If
                        Else
                            My.Computer.FileSystem.MoveFile("output.txt", FolderBrowserDialog1.SelectedPath & "\" & SaveFileName)
                            gbl_SaveFolder = FolderBrowserDialog1.SelectedPath
                            MessageBox.Show("File has been saved")
                        End If
                    End If
                End If
            End If
        Catch ex As Exception
            MessageBox.Show("File did NOT save" & vbCrLf & ex.Message)
        End Try
    End Sub
    ''' <summary>
    ''' Repeats the save step on its own; it finds output.txt only if the last conversion has not
    ''' been saved yet.
    ''' </summary>
    Private Sub btnSave_Click(sender As Object, e As EventArgs)
        SaveTheResults()
    End Sub
    ''' <summary>
    ''' Writes the current folders, offsets and equipment choice to the ValvoRo_*.cvs files that
    ''' Form1_Load reads. It also deletes the combined and unsaved output files so the next run does
    ''' not find them.
    ''' </summary>
    Private Sub Form1_FormClosing(sender As Object, e As FormClosingEventArgs) Handles Me.FormClosing
        My.Computer.FileSystem.WriteAllText("ValvoRo_FirstDriveName.cvs", gbl_InputFolder, False)
        My.Computer.FileSystem.WriteAllText("ValvoRo_LastdriveName.cvs", gbl_SaveFolder, False)
        My.Computer.FileSystem.WriteAllText("ValvoRo_OffsetSecond.cvs", CStr(gbl_OffsetSeconds), False)
        My.Computer.FileSystem.WriteAllText("ValvoRo_TimeZoneHours.cvs", CStr(gbl_TimeZoneHours), False)
        ' If neither button is checked, the equipment file keeps its previous content.
        If rdoP10.Checked Then My.Computer.FileSystem.WriteAllText("ValvoRo_Equipment.cvs", "P10", False)
        If rdoGPXFiles.Checked Then My.Computer.FileSystem.WriteAllText("ValvoRo_Equipment.cvs", "GPX", False)
        If My.Computer.FileSystem.FileExists("CombinedOutput.txt") Then
            My.Computer.FileSystem.DeleteFile("CombinedOutput.txt")
        End If
        If My.Computer.FileSystem.FileExists("output.txt") Then
            My.Computer.FileSystem.DeleteFile("output.txt")
        End If

    End Sub


    ''' <summary>
    ''' The offset is read at conversion time, so a change applies to the next file converted.
    ''' </summary>
    Private Sub numOffsetSecond_ValueChanged(sender As Object, e As EventArgs) Handles numOffsetSecond.ValueChanged
        gbl_OffsetSeconds = Convert.ToInt32(numOffsetSecond.Value)
    End Sub

    ''' <summary>
    ''' Runs whenever the GPX button changes either way. If P10 is now the choice, it sets the csv
    ''' filter and the first image and shows the offset instructions; otherwise it only hides them.
    ''' </summary>
    Private Sub rdoGPXFiles_CheckedChanged(sender As Object, e As EventArgs) Handles rdoGPXFiles.CheckedChanged
        If rdoP10.Checked Then
            OpenFileDialog1.Filter = "Rally files|*.csv"
            EquipmentPictureBox.Image = ImageList1.Images(0)
            lblP10OffsetInstructions.Visible = True
        Else
            lblP10OffsetInstructions.Visible = False
        End If
    End Sub

    ''' <summary>
    ''' Runs on any change of the P10 button and acts only when GPX is now checked, setting the
    ''' second image and the gpx filter.
    ''' </summary>
    Private Sub rdoP10_CheckedChanged(sender As Object, e As EventArgs) Handles rdoP10.CheckedChanged
        If rdoGPXFiles.Checked Then
            EquipmentPictureBox.Image = ImageList1.Images(1)
            OpenFileDialog1.Filter = "Rally files|*.gpx"
        End If
    End Sub

    Private Sub Label6_Click(sender As Object, e As EventArgs) Handles Label6.Click

    End Sub

    ''' <summary>
    ''' As with the offset, the hours are read when the next conversion runs.
    ''' </summary>
    Private Sub numTimeZoneHours_ValueChanged(sender As Object, e As EventArgs) Handles numTimeZoneHours.ValueChanged
        gbl_TimeZoneHours = Convert.ToInt32(numTimeZoneHours.Value)
    End Sub

    Private Sub lblSourceFileLocation_Click(sender As Object, e As EventArgs) Handles lblSourceFileLocation.Click

    End Sub
#End Region
End Class
