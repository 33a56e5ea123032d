''' <summary>The path and number helpers that the load job and the file names rest on.</summary>
Public Class Module1Tests

    <Fact>
    Sub PathHelpersGiveFrameNameK2xBaseNameAndTheirStatedEdgeCases()
        ' With True the extension is dropped, but a name starting with a dot, such as .ini, is
        ' kept whole.
        Assert.Equal("run01", GetFileName("C:\clips\run01.bmp", True))
        Assert.Equal("run01.bmp", GetFileName("C:\clips\run01.bmp", False))
        Assert.Equal("C:\clips\run01", GetDossier("C:\clips\run01.bmp", True))
        Assert.Equal("run01", GetFileName("run01.bmp", True))
        Assert.Equal(".ini", GetFileName("C:\.ini", True))
        Assert.Equal(".ini", GetDossier(".ini", True))
        ' True keeps the dot, and a name without an extension gives Nothing.
        Assert.Null(GetFileExtention("run01", True))
        Assert.Equal(".txt", GetFileExtention("a.txt", True))
        Assert.Equal("txt", GetFileExtention("a.txt", False))
        ' True gives the innermost folder with its backslash; a bare name, or a single leading
        ' backslash, gives Nothing.
        Assert.Equal("dir\", GetFileFolder("C:\dir\file.txt", True))
        Assert.Equal("C:", GetFileFolder("C:\file.txt", False))
        Assert.Null(GetFileFolder("file.txt", False))
        Assert.Null(GetFileFolder("\file.txt", False))
    End Sub

    <Fact>
    Sub NumberHelpersFollowTheirStatedRules()
        Assert.Equal("110", conv_dec_bin(6))
        Assert.Equal("17", conv_dec_oct(15))
        ' Zero and negative input give Nothing; pair and impair accept negatives.
        Assert.Null(conv_dec_bin(0))
        Assert.Null(conv_dec_oct(-8))
        Assert.True(pair(0))
        Assert.False(pair(-3))
        Assert.True(impair(-3))
        Assert.False(impair(4))
    End Sub

End Class
