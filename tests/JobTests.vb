''' <summary>
''' Checks the game's rules on a window opened by Game.Start, with boards written by Game.Lay and
''' keys and clicks sent straight to Form1's private handlers. Each test opens its own form in a
''' Using block. Boards are seven strings of tile kinds, one per row; RowOf also reads the ring
''' cells, which is why its strings begin and end with 0.
''' </summary>
Public Class JobTests
    ''' <summary>Groups of 4 and 5 (kinds 1 and 2) and a group of 3 (kind 1, bottom row).</summary>
    Private ReadOnly Groups As String() = {"1111232", "3453453", "2222245", "4534534", "5345345", "3453453", "1114534"}

    <Fact>
    Sub ArrowTurnsCursorAndStepsOnlyOntoEmptyCells()
        Using f = Game.Start()
            Game.Lay(f, Groups)
            ' Cell (1,1) holds a tile, so Right leaves the cursor at (0,1).
            Game.Press(f, Keys.Right)
            Assert.Equal(New Point(0, 1), Game.GetField(f, "Cur"))
            Game.Press(f, Keys.Up)
            Assert.Equal(New Point(0, 0), Game.GetField(f, "Cur"))
            Assert.Equal(1, CInt(Game.GetField(f, "CurHoukou")))
            Assert.Same(Game.GetField(f, "UpCurPic"), Game.GetField(f, "CurPic"))
            Game.Press(f, Keys.Down)
            ' Emptying (1,1) is what lets the next Right step into the play area.
            Game.Tiles(f)(1, 1) = 0
            Game.Press(f, Keys.Right)
            Assert.Equal(New Point(1, 1), Game.GetField(f, "Cur"))
            Assert.Same(Game.GetField(f, "RightCurPic"), Game.GetField(f, "CurPic"))
        End Using
    End Sub

    <Fact>
    Sub SpaceTurnsFullRowOrColumnAndStopsAtGap()
        Dim full = {"1234512", "2345123", "3451234", "4512345", "5123451", "1234512", "2345123"}
        Using f = Game.Start()
            Game.Lay(f, full)
            ' Pushing a full row shifts it right with wrap: 1234512 becomes 2123451.
            Game.Press(f, Keys.Space)
            Assert.Equal("021234510", Game.RowOf(f, 1))
            Game.Lay(f, "1203451", "2345123", "3451234", "4512345", "5123451", "1234512", "2345123")
            ' The gap at x=3 stops the push: only the 1 and 2 move right, leaving x=1 empty.
            Game.Press(f, Keys.Space)
            Assert.Equal("001234510", Game.RowOf(f, 1))
            ' Up onto the corner, Right along the top ring, then Down faces column 1.
            Game.Lay(f, full)
            Game.Press(f, Keys.Up)
            Game.Press(f, Keys.Right)
            Game.Press(f, Keys.Down)
            Game.Press(f, Keys.Space)
            Dim tile = Game.Tiles(f)
            ' Column 1 wraps downward the same way, between empty ring cells at y=0 and y=8.
            Assert.Equal({0, 2, 1, 2, 3, 4, 5, 1, 0}, Enumerable.Range(0, 9).Select(Function(y) tile(1, y)))
        End Using
    End Sub

    <Fact>
    Sub EnterClearsMarkedGroupsAndScoresCubesTimesGroups()
        Using f = Game.Start()
            Game.Lay(f, Groups)
            Dim marked = CType(Game.GetField(f, "DeleteTile"), Boolean(,))
            Dim count = 0
            For Each m In marked
                If m Then count += 1
            Next
            ' 4 + 5 cells; the group of 3 in row 7 stays unmarked.
            Assert.Equal(9, count)
            Assert.True(marked(4, 1) And marked(5, 3))
            Assert.False(marked(1, 7))
            ' Only marked cells empty; nothing falls, so row 1 keeps 232 at x=5 to 7.
            Game.Press(f, Keys.Enter)
            Assert.Equal("000002320", Game.RowOf(f, 1))
            Assert.Equal("000000450", Game.RowOf(f, 3))
            Assert.Equal("011145340", Game.RowOf(f, 7))
            ' Cubed group sizes times group count: (64 + 125) × 2 = 378.
            Assert.Equal(378, Game.GetField(f, "AddScore"))
            Do While CInt(Game.GetField(f, "AddScore")) > 0
                Game.Run(f, "ScoreAdd")
            Loop
            Assert.Equal(378, Game.GetField(f, "score"))
            ' From 999990 with 378 pending, the score stops at 999999.
            Game.SetField(f, "score", 999990)
            Game.SetField(f, "AddScore", 378)
            For i = 1 To 10
                Game.Run(f, "ScoreAdd")
            Next
            Assert.Equal(999999, Game.GetField(f, "score"))
        End Using
    End Sub

    <Fact>
    Sub NewGameDealsFreshBoardAndZeroesScore()
        Using f = Game.Start()
            ' The N key and the Label3 click must both deal an empty board anew and zero the
            ' score.
            For Each deal In {Sub() Game.Press(f, Keys.N), Sub() Game.Click(f, "Label3")}
                Game.Lay(f, Enumerable.Repeat("0000000", 7).ToArray())
                Game.SetField(f, "score", 500)
                deal()
                Assert.Equal(0, Game.GetField(f, "score"))
                Assert.Contains(Game.Tiles(f).Cast(Of Integer)(), Function(t) t <> 0)
            Next
        End Using
    End Sub

    <Fact>
    Sub ConfigArrowsStopAtTheirLimitsAndOkAppliesThem()
        Using f = Game.Start()
            Dim timer = CType(Game.GetField(f, "FrameTimer"), Timer)
            ' C opens the config panel and pauses FrameTimer.
            Game.Press(f, Keys.C)
            Assert.True(CType(Game.GetField(f, "config"), Control).Visible)
            Assert.False(timer.Enabled)
            Dim text = Function(name As String) CType(Game.GetField(f, name), Control).Text
            ' Each entry: up arrow, down arrow, value label, top limit, bottom limit; 20 clicks
            ' reach either limit, and the last up click leaves 5, 3 and 3.
            For Each arrows In {({"Label4", "Label6", "set_row", "20", "4"}), ({"Label11", "Label9", "set_tiletype", "6", "2"}), ({"Label14", "Label12", "del", "10", "2"})}
                Game.Click(f, arrows(0), 20)
                Assert.Equal(arrows(3), text(arrows(2)))
                Game.Click(f, arrows(1), 20)
                Assert.Equal(arrows(4), text(arrows(2)))
                Game.Click(f, arrows(0))
            Next
            Game.Click(f, "Label7")
            Assert.Equal({"使う", "空白タイルを使わない"}, {text("Label7"), text("Label15")})
            ' Label8 applies the panel, setting Row, TileType and DeleteTileLimit from those
            ' values.
            Game.Click(f, "Label8")
            Assert.Equal({5, 3, 3}, {Game.GetField(f, "Row"), Game.GetField(f, "TileType"), Game.GetField(f, "DeleteTileLimit")})
            Assert.False(CBool(Game.GetField(f, "NullTileUse")))
            ' A 520×480 client would give (480 − 120) / 5 = 72.
            Assert.Equal(CInt((Math.Min(f.ClientSize.Width, f.ClientSize.Height) - 120) / 5), Game.GetField(f, "TileSize"))
            Dim tile = Game.Tiles(f)
            For y = 1 To 5
                For x = 1 To 5
                    Assert.InRange(tile(x, y), 1, 3)
                Next
                ' With Row 5, x=6 is ring and stays 0.
                Assert.Equal(0, tile(6, y))
            Next
            Assert.False(CType(Game.GetField(f, "config"), Control).Visible)
            Assert.True(timer.Enabled)
        End Using
    End Sub

    <Fact>
    Sub VersionLabelShowsAndOkHidesTheBox()
        Using f = Game.Start()
            Dim ver = CType(Game.GetField(f, "ver"), Control)
            Game.Click(f, "Label22")
            Assert.True(ver.Visible)
            Game.Click(f, "Label21")
            Assert.False(ver.Visible)
        End Using
    End Sub

    <Fact>
    Sub ResizeFitsTilesToSmallerSideAndMovesLabels()
        Using f = Game.Start()
            Dim exit_label = CType(Game.GetField(f, "Label1"), Control)
            ' Both sizes have 400 as the smaller side, so with 7 rows TileSize is (400 − 120) / 7
            ' = 40.
            For Each size In {New Size(600, 400), New Size(400, 640)}
                f.ClientSize = size
                Assert.Equal(40, Game.GetField(f, "TileSize"))
                ' Label1 keeps 10 pixels from the right and bottom edges.
                Assert.Equal(size.Width - 10, exit_label.Right)
                Assert.Equal(size.Height - 10, exit_label.Bottom)
            Next
        End Using
    End Sub
End Class
