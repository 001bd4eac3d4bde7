''' <summary>
''' The digests and the splash's rounded outline.
''' </summary>
Public Class RuleTests

    Private Const AbcDigest As String = "900150983cd24fb0d6963f7d28e17f72"

    <Fact>
    Public Sub MD5CalcFile_AndHttpStream_GiveLowercaseHexDigest()
        Dim file As String = Path.GetTempFileName()
        System.IO.File.WriteAllText(file, "abc")
        ' The file and the stream must give the same lowercase hex digest for the ASCII text abc.
        Assert.Equal(AbcDigest, MD5CalcFile(file))
        Assert.Equal(AbcDigest, MD5CalcFile_http(New MemoryStream(Text.Encoding.ASCII.GetBytes("abc"))))
    End Sub

    <Fact>
    Public Sub RoundedRegion_LeavesOutCornerAndKeepsCentre()
        ' Radius 4 gives arcs of diameter 8, so the corner (0,0) lies outside the top-left arc
        ' while the centre (50,25) stays inside.
        Using region As Region = Shape.RoundedRegion(New Size(100, 50), 4, Shape.Corner.None)
            Assert.False(region.IsVisible(0, 0))
            Assert.True(region.IsVisible(50, 25))
        End Using
    End Sub

End Class
