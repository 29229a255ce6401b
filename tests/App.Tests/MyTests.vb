Imports System.Drawing
Imports Xunit

Public Class MyTests

    <Fact>
    Public Sub EveryImageLoadsAsABitmap()
        ' Every listed resource is read into the array first, and the loop then asserts that each
        ' one is not Nothing.
        Dim images As Bitmap() = {
            Global.My.Resources._7178_136634759850274_1862957333_n,
            Global.My.Resources._7178_136634759850274_1862957333_n1,
            Global.My.Resources.award,
            Global.My.Resources.media_shuffle,
            Global.My.Resources.Soccer_Ball,
            Global.My.Resources.trophy,
            Global.My.Resources.trophy_bronze,
            Global.My.Resources.trophy_silver}
        For Each image In images
            Assert.NotNull(image)
        Next
    End Sub

    <Fact>
    Public Sub SettingsHaveTheirDefaultsAndSurviveSaveAndReload()
        Dim settings = Global.My.Settings
        ' These check the default values declared for each setting rather than the current values,
        ' so they hold even after earlier saves.
        Assert.Equal("13", settings.Properties("fifa_version").DefaultValue)
        Assert.Equal("", settings.Properties("serial_key").DefaultValue)
        Assert.Equal("n", settings.Properties("activated").DefaultValue)

        Dim saved = settings.fifa_version
        ' Mono's Save writes a setting still at its default as empty: set, it keeps its value.
        settings.activated = settings.activated
        Try
            settings.fifa_version = saved & "-changed"
            settings.Save()
            ' Resetting the value in memory before Reload shows that the asserted value came back
            ' from the saved store.
            settings.fifa_version = saved
            settings.Reload()
            Assert.Equal(saved & "-changed", settings.fifa_version)
        Finally
            ' Restoring and saving leaves the stored setting as it was found, whether or not the
            ' assertion passed.
            settings.fifa_version = saved
            settings.Save()
        End Try
    End Sub
End Class
