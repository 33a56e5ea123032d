''' <summary>
''' Checks the window's startup resources, playback through Timer1 and the play, pause and stop
''' buttons, and how Reset restores the controls that a compression disables.
''' </summary>
Public Class Gp2xTests

    <Fact>
    Sub StartOpensTheWindowWithItsResources()
        Using f As New gp2x
            f.Show()
            Assert.Equal("obradex v14", f.Text)
            Assert.NotNull(f.imag.Image)
            Assert.NotNull(f.Icon)
        End Using
    End Sub

    <Fact>
    Sub PlayShowsTheNextFramePauseStopsAndStopRewinds()
        Dim folder = NewFolder()
        Using f = Open(WriteFrame(folder, "run01"), WriteFrame(folder, "run02"))
            Assert.Equal("2", f.nbimages.Text)
            f.bplay.PerformClick()
            Assert.True(f.Timer1.Enabled)
            ' Frames advance only on Timer1 ticks, so DoEvents pumps messages until run02 shows,
            ' for at most 10 seconds.
            Dim limit = Now.AddSeconds(10)
            While Not f.nomimage.Text.EndsWith("run02") AndAlso Now < limit
                Application.DoEvents()
            End While
            Assert.EndsWith("run02", f.nomimage.Text)
            f.bpause.PerformClick()
            Assert.False(f.Timer1.Enabled)
            f.bstop.PerformClick()
            Assert.EndsWith("run01", f.nomimage.Text)
            ' A new load replaces the frames, Reset or not.
            LoadFrames(f, {WriteFrame(folder, "take01")})
            Assert.Equal("1", f.nbimages.Text)
        End Using
    End Sub

    <Fact>
    Sub ResetAfterACompressionClearsTheCountAndEnablesLoadAndCompress()
        Using f = Open(WriteFrame(NewFolder(), "run01"))
            ' After a compression, load stays disabled until Reset.
            f.mode0.PerformClick()
            Assert.False(f.charger.Enabled)
            f.Reset.PerformClick()
            Assert.Equal("0", f.nbimages.Text)
            Assert.True(f.charger.Enabled)
            Assert.True(f.mode0.Enabled)
        End Using
    End Sub

End Class
