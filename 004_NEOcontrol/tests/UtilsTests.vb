''' <summary>The path shortener of Utils.</summary>
Public Class UtilsTests

    <Fact>
    Public Sub PathShortener_KeepsTheDriveTheFirstTwoAndTheLastTwoParts()
        ' Middle parts become "..."; the drive, first two and last two parts remain, a bare name
        ' unchanged.
        Assert.Equal("C:\Program Files\Company\...\bin\file.exe", Utils.fsPathShortener("C:\Program Files\Company\Product\Version\bin\file.exe"))
        Assert.Equal("file.exe", Utils.fsPathShortener("file.exe"))
    End Sub

End Class
