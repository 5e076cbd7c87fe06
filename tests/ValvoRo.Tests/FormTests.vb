''' <summary>
''' Checks the form's start-up state, its equipment switch, and the settings it keeps in files of
''' the working directory from one form to the next; each test makes its form through ShownForm,
''' which loads those settings.
''' </summary>
Public Class FormTests
    Inherits InTempDir

    <Fact>
    Public Sub StartsWithTitleAndDefaultsWhenNoSettingsExist()
        Dim form = ShownForm()
        Assert.Equal("DRAVIVIO Rally: Ver 2024 Ver4 ( July 2024 )", form.Text)
        Assert.Equal("Path Unknown", form.lblSourceFileLocation.Text)
        Assert.Equal(0D, form.numOffsetSecond.Value)
        Assert.Equal(2D, form.numTimeZoneHours.Value)
        Assert.True(form.rdoP10.Checked)
    End Sub

    <Fact>
    Public Sub SwitchingEquipmentSwitchesPictureAndFilter()
        Dim form = ShownForm()
        form.rdoGPXFiles.Checked = True
        ' Each choice sets its own file filter and picture, and the offset instructions are shown
        ' only for P10.
        Assert.Equal("Rally files|*.gpx", form.OpenFileDialog1.Filter)
        Assert.NotNull(form.EquipmentPictureBox.Image)
        Assert.False(form.lblP10OffsetInstructions.Visible)
        form.rdoP10.Checked = True
        Assert.Equal("Rally files|*.csv", form.OpenFileDialog1.Filter)
        Assert.True(form.lblP10OffsetInstructions.Visible)
    End Sub

    <Fact>
    Public Sub SettingsWrittenOnCloseComeBackOnNextLoad()
        Dim first = ShownForm()
        first.numOffsetSecond.Value = 7
        first.numTimeZoneHours.Value = -1
        first.rdoGPXFiles.Checked = True
        ' Closing writes the settings files that the second form reads at load.
        first.Close()

        Dim second = ShownForm()
        Assert.Equal(7D, second.numOffsetSecond.Value)
        Assert.Equal(-1D, second.numTimeZoneHours.Value)
        Assert.True(second.rdoGPXFiles.Checked)
        Assert.Equal("Rally files|*.gpx", second.OpenFileDialog1.Filter)
    End Sub

    <Fact>
    Public Sub EmptyTimeZoneFileGivesZeroAndUnknownEquipmentKeepsP10()
        ' An empty file reads as zero hours rather than the default 2.
        File.WriteAllText("ValvoRo_TimeZoneHours.cvs", "")
        ' GPS matches no equipment, so P10 stays chosen and the filter is never set.
        File.WriteAllText("ValvoRo_Equipment.cvs", "GPS")
        Dim form = ShownForm()
        Assert.Equal(0D, form.numTimeZoneHours.Value)
        Assert.True(form.rdoP10.Checked)
        Assert.Equal("", form.OpenFileDialog1.Filter)
    End Sub
End Class
