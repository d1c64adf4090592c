<Assembly: CollectionBehavior(DisableTestParallelization:=True)>

''' <summary>
''' Tests run one at a time because Game.Start sets the process-wide current directory and
''' PictureTests rebind descriptor 0.
''' </summary>
Public Class StartTests
    <Fact>
    Sub LoadDealsSevenBySevenBoardFromSkinNormal()
        Using f = Game.Start()
            Dim tile = Game.Tiles(f)
            For x = 1 To 7
                For y = 1 To 7
                    ' Kind 0 is an empty cell, so the dealt board may hold blanks.
                    Assert.InRange(tile(x, y), 0, 5)
                Next
            Next
            Assert.Equal(7, Game.GetField(f, "Row"))
            Assert.Equal(5, Game.GetField(f, "TileType"))
            Assert.EndsWith("skin/normal", CStr(Game.GetField(f, "CurrentFolder")))
            ' Each tick of FrameTimer draws to the window through a Graphics that holds X resources.
            GC.Collect()
            ' Pending finalizers run first so earlier Graphics are released before the baseline is
            ' taken.
            GC.WaitForPendingFinalizers()
            Dim pictures = XPictures()
            For i = 1 To 20
                Game.Run(f, "FrameTimer_Tick", f, EventArgs.Empty)
            Next
            ' Twenty ticks may add at most one picture, so ticks must not keep their X resources.
            Assert.InRange(XPictures(), 0, pictures + 1)
        End Using
    End Sub

    ''' <summary>Render pictures that the X server holds for all its clients, as xrestop counts them.</summary>
    Private Shared Function XPictures() As Integer
        Dim info As New Diagnostics.ProcessStartInfo("xrestop", "-b -m 1") With {.UseShellExecute = False, .RedirectStandardOutput = True}
        Using p = Diagnostics.Process.Start(info)
            ' Adds the number after the colon from each output line that mentions pictures.
            Return Aggregate line In p.StandardOutput.ReadToEnd().Split(CChar(vbLf)) Where line.Contains("pictures") Into Sum(CInt(line.Split(":"c)(1)))
        End Using
    End Function

    <Fact>
    Sub ProgramEndsWhenPicturesAreMissing()
        Dim empty = IO.Path.Combine(IO.Path.GetTempPath(), IO.Path.GetRandomFileName())
        IO.Directory.CreateDirectory(empty)
        ' An empty working directory has no skin/normal, and the program must still exit with code
        ' 0 within 60 seconds.
        Dim info As New Diagnostics.ProcessStartInfo("mono", """" & GetType(Form1).Assembly.Location & """") With {
            .WorkingDirectory = empty, .UseShellExecute = False}
        Using p = Diagnostics.Process.Start(info)
            Assert.True(p.WaitForExit(60000))
            Assert.Equal(0, p.ExitCode)
        End Using
        IO.Directory.Delete(empty)
    End Sub
End Class
