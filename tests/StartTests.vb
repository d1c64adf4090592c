<Assembly: CollectionBehavior(DisableTestParallelization:=True)>

Public Class StartTests
    <Fact>
    Sub LoadDealsSevenBySevenBoardFromSkinNormal()
        Using f = Game.Start()
            Dim tile = Game.Tiles(f)
            For x = 1 To 7
                For y = 1 To 7
                    Assert.InRange(tile(x, y), 0, 5)
                Next
            Next
            Assert.Equal(7, Game.GetField(f, "Row"))
            Assert.Equal(5, Game.GetField(f, "TileType"))
            Assert.EndsWith("skin/normal", CStr(Game.GetField(f, "CurrentFolder")))
        End Using
    End Sub

    <Fact>
    Sub ProgramEndsWhenPicturesAreMissing()
        Dim empty = IO.Path.Combine(IO.Path.GetTempPath(), IO.Path.GetRandomFileName())
        IO.Directory.CreateDirectory(empty)
        Dim info As New Diagnostics.ProcessStartInfo("mono", """" & GetType(Form1).Assembly.Location & """") With {
            .WorkingDirectory = empty, .UseShellExecute = False}
        Using p = Diagnostics.Process.Start(info)
            Assert.True(p.WaitForExit(60000))
            Assert.Equal(0, p.ExitCode)
        End Using
        IO.Directory.Delete(empty)
    End Sub
End Class
