''' <summary>
''' Round-trips the settings classes through files. CFilesConfig is saved and loaded back field by
''' field, a field set to Nothing drops its key, and a fresh object with no rain entries still
''' saves. CModelConfig keeps a changed K. A last test checks that MemReduce followed by message
''' pumping records no message.
''' </summary>
Public Class SettingsFileTests
    <Fact>
    Public Sub SavedSettingsLoadBack()
        Dim file As String = Path.Combine(NewFolder(), "lms.config")
        Dim saved As New CFilesConfig With {.filename = file, .WorkSpace = "C:\basin", .paramManning = "C:\basin\Parameter\paraManning.asc",
                                            .Time_Delta = "30", .Accum_Num = "5", .simuDischarge = "simuDischarge30.0.txt"}
        ' The rain count and rain file list are set after construction and must load back
        ' unchanged.
        saved.RnCountOfTimes = "3"
        saved.RnValues = {"r1.asc", "r2.asc", "r3.asc"}
        saved.SaveConfig()
        Dim loaded As New CFilesConfig With {.filename = file}
        loaded.LoadConfig()
        Assert.Equal("C:\basin", loaded.WorkSpace)
        Assert.Equal("C:\basin\Parameter\paraManning.asc", loaded.paramManning)
        Assert.Equal("3", loaded.RnCountOfTimes)
        Assert.Equal({"r1.asc", "r2.asc", "r3.asc"}, loaded.RnValues)
        Assert.Equal("30", loaded.Time_Delta)
        Assert.Equal("5", loaded.Accum_Num)
        Assert.Equal("simuDischarge30.0.txt", loaded.simuDischarge)
        Assert.Contains("paraManning=", IO.File.ReadAllText(file))

        ' A field left Nothing removes its key.
        saved.paramManning = Nothing
        ' Saving again to the same file rewrites it without the cleared key.
        saved.SaveConfig()
        Assert.DoesNotContain("paraManning=", IO.File.ReadAllText(file))
        loaded.LoadConfig()
        ' A missing key loads back as an empty string, not Nothing.
        Assert.Equal("", loaded.paramManning)

        ' A new settings object has no rain entries yet; the model settings are still saved.
        Dim bare As New CFilesConfig With {.filename = Path.Combine(NewFolder(), "lms.config"), .Time_Delta = "15"}
        bare.SaveConfig()
        ' The loaded object is reused with a new file name, so LoadConfig must take Time_Delta
        ' from the new file.
        loaded.filename = bare.filename
        loaded.LoadConfig()
        Assert.Equal("15", loaded.Time_Delta)

        ' The model settings keep a changed K, also when no rain count was set.
        Dim model As New CModelConfig With {.FileName = Path.Combine(NewFolder(), "model.config")}
        model.K.KeyValue = "0.9"
        model.SaveConfig()
        Dim modelBack As New CModelConfig With {.FileName = model.FileName}
        modelBack.LoadConfig()
        Assert.Equal("0.9", modelBack.K.KeyValue)
    End Sub

    <Fact>
    Public Sub BusyPeriodEndsWithoutAMessage()
        Using d As New Driver
            MemReduce()
            ' After MemReduce and Driver.Pump(200), the driver must have recorded no message.
            Driver.Pump(200)
            Assert.Empty(d.Messages)
        End Using
    End Sub
End Class
