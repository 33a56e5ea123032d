''' <summary>
''' Drives the gp2x window through its controls on bitmap frames written to a temporary folder, then
''' checks the tile count in txtnbtiles, the status in operation and the .k2x file written beside
''' the first frame. Each test loads frames through Open, sets the tol rate where it matters and
''' clicks mode0, whose click returns only once the compression has ended or been cancelled. A
''' 320x240 frame holds 40 by 30, that is 1200, tiles of 8x8 pixels.
''' </summary>
Public Class CompressTests

    ''' <summary>Tile 0 holds a white 4x4 block top left, tile 1 the same block top right: its columns reversed.</summary>
    Private Shared Function MirroredPair(ByVal x As Integer, ByVal y As Integer) As Color
        ' Tile 0 covers x 0 to 7 and tile 1 covers x 8 to 15, so x 12 to 15 is tile 1's right
        ' half; every tile from tile 2 on is black.
        Return If(y < 4 AndAlso (x < 4 OrElse (x >= 12 AndAlso x < 16)), Color.White, Color.Black)
    End Function

    ''' <summary>A frame whose first tile is grey at the given level, black elsewhere.</summary>
    Private Shared Function GreyTile(ByVal folder As String, ByVal name As String, ByVal level As Integer) As String
        Return WriteFrame(folder, name, Function(x, y) If(x < 8 AndAlso y < 8, Color.FromArgb(level, level, level), Color.Black))
    End Function

    ''' <summary>Frames of random colours, every tile new at any rate.</summary>
    Private Shared Function NoiseFrames(ByVal folder As String, ByVal count As Integer) As String()
        ' The fixed seed makes the noise, and so the expected counts, the same on every run.
        Dim noise As New Random(3)
        Return Enumerable.Range(1, count).Select(Function(n) WriteFrame(folder, "noise" & n, Function(x, y) Color.FromArgb(noise.Next(256), noise.Next(256), noise.Next(256)))).ToArray()
    End Function

    <Fact>
    Sub CompressWritesTheHeaderAndTheMirrorCodeOfAMirroredTile()
        Dim folder = NewFolder()
        Using f = Open(WriteFrame(folder, "clip1", AddressOf MirroredPair), WriteFrame(folder, "clip2", AddressOf MirroredPair))
            ' The rate set here comes back as the second byte of the header.
            f.tol.Value = 3
            f.mode0.PerformClick()
            Assert.Equal("OK", f.operation.Text)
            ' The black tile and the block; its mirror reuses it.
            Assert.Equal("2", f.txtnbtiles.Text)
        End Using
        Dim k2x = File.ReadAllBytes(Path.Combine(folder, "clip1.k2x"))
        Assert.Equal(14, k2x(0))
        Assert.Equal(3, k2x(1))
        ' The frame count is at offset 2, and the tile count, matching txtnbtiles, is at offset
        ' 10.
        Assert.Equal(2, BitConverter.ToInt16(k2x, 2))
        Assert.Equal(2, BitConverter.ToInt32(k2x, 10))
        ' The mirror block ends the file, 300 Int16 a frame, each with four tiles' 3-bit codes:
        ' 0, 1 (columns reversed), 0, 0.
        Assert.Equal(64, BitConverter.ToInt16(k2x, k2x.Length - 1200))
        ' Tile 0's code takes the top bits of each Int16, so codes 0, 1, 0, 0 give 1 shifted left
        ' by 6, which is 64; the first frame's Int16 lies 1200 bytes from the end and the second's
        ' lies 600 bytes from the end.
        Assert.Equal(64, BitConverter.ToInt16(k2x, k2x.Length - 600))
        ' Header, palette, tile data, map and mirror block: the sizes in the header place the map.
        Assert.Equal(22 + 512 + BitConverter.ToInt32(k2x, 14) + BitConverter.ToInt32(k2x, 18) + 1200, k2x.Length)
    End Sub

    <Fact>
    Sub TheRateReusesTilesThatDifferSlightly()
        Dim folder = NewFolder()
        Dim frames = {GreyTile(folder, "a", 100), GreyTile(folder, "b", 104)}
        ' At rate 0, greys 100 and 104 are two tiles beside the black one; at rate 12 the second
        ' reuses the first.
        For Each rate As Integer In {0, 12}
            Using f = Open(frames)
                f.tol.Value = rate
                f.mode0.PerformClick()
                Assert.Equal(If(rate = 0, "3", "2"), f.txtnbtiles.Text)
            End Using
        Next
    End Sub

    <Fact>
    Sub FramesWithMoreThan256ColoursCompress()
        Dim folder = NewFolder()
        Using f = Open(NoiseFrames(folder, 2))
            f.mode0.PerformClick()
            Assert.Equal("OK", f.operation.Text)
            ' Two frames of 1200 noise tiles give 2400, and the count is one more.
            Assert.Equal("2401", f.txtnbtiles.Text)
        End Using
    End Sub

    <Fact>
    Sub PlayStopsWhenACompressionStartsSoEveryFrameIsRead()
        Dim folder = NewFolder()
        Using f = Open(Enumerable.Range(1, 8).Select(Function(n) GreyTile(folder, "g" & n, n * 20)).ToArray())
            f.tol.Value = 0
            ' Playback is running when compression starts; 9 tiles, eight greys and black, shows
            ' every frame was read.
            f.bplay.PerformClick()
            f.mode0.PerformClick()
            Assert.False(f.Timer1.Enabled)
            Assert.Equal("9", f.txtnbtiles.Text)
        End Using
    End Sub

    <Fact>
    Sub ALoadTakesAtMost200FramesAndAllOfThemCompress()
        Dim folder = NewFolder()
        Dim frames = Enumerable.Range(0, 202).Select(Function(n) Path.Combine(folder, "f" & n.ToString("000") & ".bmp")).ToArray()
        ' All 202 files are copies of one black frame.
        WriteFrame(folder, "f000")
        For Each frame In frames.Skip(1)
            File.Copy(frames(0), frame)
        Next
        Using f = Open(frames)
            Assert.Equal("200", f.nbimages.Text)
            f.mode0.PerformClick()
            Assert.Equal("OK", f.operation.Text)
        End Using
        ' The header counts 200 frames, not 202.
        Assert.Equal(200, BitConverter.ToInt16(File.ReadAllBytes(Path.Combine(folder, "f000.k2x")), 2))
    End Sub

    <Fact>
    Sub AbortCancelsWithoutAFileAndTheNextCompressionTakesEveryFrame()
        Dim folder = NewFolder()
        Dim frames = {GreyTile(folder, "g1", 60), GreyTile(folder, "g2", 120), GreyTile(folder, "g3", 180)}
        Using f = Open(frames)
            ' A 1 ms timer can only tick while mode0's click is still running, so the abort lands
            ' during the compression.
            Dim click As New Timer With {.Interval = 1}
            AddHandler click.Tick, Sub()
                                       click.Stop()
                                       f.abort.PerformClick()
                                   End Sub
            click.Start()
            f.mode0.PerformClick()
            Assert.Equal("Cancelled", f.operation.Text)
            Assert.False(File.Exists(Path.Combine(folder, "g1.k2x")))
            ' The three frames load again; 4 tiles, three greys and black, show that none was
            ' dropped.
            f.Reset.PerformClick()
            LoadFrames(f, frames)
            f.mode0.PerformClick()
            Assert.Equal("OK", f.operation.Text)
            Assert.Equal("4", f.txtnbtiles.Text)
        End Using
    End Sub

    <Fact>
    Sub TooManyTilesCancelsWithItsMessageAsThe32501stTileComes()
        Dim folder = NewFolder()
        ' 28 frames of 1200 noise tiles pass 32500 tiles; WhenAsked closes the message box that
        ' the compression raises.
        Using f = Open(NoiseFrames(folder, 28))
            f.tol.Value = 0
            Dim told = False
            WhenAsked(f, Sub(box)
                             told = True
                             box.Close()
                         End Sub)
            f.mode0.PerformClick()
            Assert.True(told)
            Assert.Equal("Cancelled", f.operation.Text)
            Assert.Equal("32501", f.txtnbtiles.Text)
        End Using
    End Sub

End Class
