' Runs a sliding-tile puzzle on a square grid of Row×Row cells, surrounded by a one-cell border
' ring that the cursor walks on. Arrow keys move and turn the cursor, and Space pushes the row or
' column in front of it; tiles pushed off one edge wrap around to the opposite edge. After each
' push, TileDelete groups same-type neighbours and flags groups that reach DeleteTileLimit, and
' Enter clears the flagged groups and queues points. FrameTimer_Tick pays the queued points into
' the score a little at a time, then redraws everything into a back buffer and copies it to
' BackBufferPic. BitmapReload must succeed before any drawing, because every frame uses the skin
' bitmaps it loads.
Imports System.Windows.Forms.Cursor


Public Class Form1
    Inherits System.Windows.Forms.Form

    Public Sub New()
        MyBase.New()

        ' この呼び出しは、Windows フォーム デザイナで必要です。
        InitializeComponent()

    End Sub

    ''' <summary>
    ''' Direction the cursor faces; MoveSet also uses it as the direction in which a chain of tiles
    ''' is pushed.
    ''' </summary>
    Private Enum Houkou
        Up = 1
        Down = 2
        Left = 3
        Right = 4
    End Enum
    ''' <summary>
    ''' Upper limit for Row; the grid arrays are sized MaxRow + 2 per side so the border ring at
    ''' indices 0 and Row + 1 always fits.
    ''' </summary>
    Const MaxRow As Integer = 20
    Dim Row As Integer

    ''' <summary>
    ''' Cursor cell in grid coordinates, where 0 and Row + 1 are the border ring and 1..Row are the
    ''' playing field.
    ''' </summary>
    Dim Cur As Point
    Dim CurPic As Bitmap
    Dim UpCurPic, LeftCurPic, DownCurPic, RightCurPic As Bitmap
    Dim CurHoukou As Houkou

    Dim CurrentFolder As String
    Const MaxTileType As Integer = 6

    ''' <summary>
    ''' Tile type per cell: 0 is empty, and 1..TileType selects TilePic. Cells at index 0 and Row +
    ''' 1 form the border and are left at 0 between moves.
    ''' </summary>
    Dim tile(MaxRow + 1, MaxRow + 1) As Integer
    Dim TilePic(MaxTileType) As Bitmap

    Dim TileType As Integer
    Dim TileSize As Integer

    ''' <summary>
    ''' Group label per cell written by MakeCheck, counting up from 1; 0 means empty or not yet
    ''' labelled.
    ''' </summary>
    Dim CheckTile(MaxRow + 1, MaxRow + 1) As Integer
    ''' <summary>
    ''' Cells whose group is at least DeleteTileLimit in size; they get a frame drawn over them and
    ''' are emptied on Enter.
    ''' </summary>
    Dim DeleteTile(MaxRow + 1, MaxRow + 1) As Boolean

    Const wait As Integer = 60  '描画する開始座標
    ''' <summary>
    ''' Margin in pixels between the right and top edges of the client area and the score digits.
    ''' </summary>
    Const PointWait As Integer = 10
    Const LabelWait As Integer = 10
    Dim out_frame As Bitmap
    Dim Back As Bitmap

    Dim NumPic(9) As Bitmap
    Dim FramePic As Bitmap

    ''' <summary>
    ''' When True, new boards may contain empty interior cells the cursor can step into.
    ''' </summary>
    Dim NullTileUse As Boolean
    Dim score As Integer
    Dim scoreMaxDigit As Integer
    ''' <summary>
    ''' Points earned but not yet added to score; ScoreAdd moves them over a few frames at a time.
    ''' </summary>
    Dim AddScore As Integer
    Dim ScoreAdder As Boolean
    Const ScoreAddPer As Integer = 10
    ''' <summary>
    ''' One more than the highest group label used by the last TileDelete, so it is a safe upper
    ''' index for arrays sized by it.
    ''' </summary>
    Dim MaxMarking As Integer
    ''' <summary>
    ''' Colour that MakeTransparent removes from the loaded bitmaps; it has to be set before
    ''' BitmapReload runs.
    ''' </summary>
    Dim MaskColor As Color

    ''' <summary>
    ''' Minimum group size that counts for deletion, adjusted between 2 and 10 in the config panel.
    ''' </summary>
    Dim DeleteTileLimit As Integer


    ''' <summary>
    ''' Each frame is drawn into BackBufferImage through this Graphics, and the finished image is
    ''' then copied to the screen in a single draw.
    ''' </summary>
    Dim BackBufferGraphics As Graphics
    Dim BackBufferImage As Bitmap


    ''' <summary>
    ''' Resets the score and cursor, clears all three grids including the border ring, fills the
    ''' field at random, and then marks any groups already deletable.
    ''' </summary>
    Private Sub SetNewGame()
        '乱数の初期化
        Randomize()

        '点関係の初期化
        score = 0

        '耀きデータの初期化
        Cur.X = 0
        ' The cursor starts on the left border next to row 1, facing right, so the first Space
        ' pushes row 1 to the right.
        Cur.Y = 1

        '耀き向きの初期化
        CurHoukou = Houkou.Right
        CurPic = RightCurPic

        Dim x, y As Integer
        ' Clears up to Row + 1 so that no leftover tiles or marks remain in the border ring from a
        ' larger earlier board.
        For x = 0 To (Row + 1)
            For y = 0 To (Row + 1)
                tile(x, y) = 0
                CheckTile(x, y) = 0
                DeleteTile(x, y) = False
            Next
        Next

        For x = 1 To Row
            For y = 1 To Row
                ' With blanks on, Int(Rnd() * (TileType + 1)) gives 0..TileType, so 0 appears as
                ' an empty cell; without blanks, Int(Rnd() * TileType + 1) gives only 1..TileType.
                If NullTileUse = True Then
                    tile(x, y) = Int(Rnd() * (TileType + 1))
                Else
                    tile(x, y) = Int(Rnd() * TileType + 1)
                End If
            Next
        Next

        AddScore = 0
        ScoreAdder = False
        ' Runs before the first frame so that deletable groups on a fresh board are framed at
        ' once.
        TileDelete()

    End Sub

    ''' <summary>
    ''' Copies the live settings into the config panel controls. Label7 shows the choice that
    ''' clicking it would switch to, and Label15 shows the current state.
    ''' </summary>
    Private Sub SetConfig()
        set_row.Text = CStr(Row)
        set_tiletype.Text = CStr(TileType)

        If NullTileUse = False Then
            Label7.Text = "使う"
            Label15.Text = "空白タイルを使わない"
        Else
            Label7.Text = "使わない"
            Label15.Text = "空白タイルを使う"
        End If
        del.Text = CStr(DeleteTileLimit)
    End Sub


    ''' <summary>
    ''' MaskColor is set before BitmapReload so the transparency uses it, and Row must be non-zero
    ''' before TileSize is divided by it. If any skin file is missing, the program ends.
    ''' </summary>
    Private Sub Form1_Load(ByVal sender As Object, ByVal e As System.EventArgs) Handles MyBase.Load
        'カーソルの背景色
        MaskColor = Color.Black

        '各部デフォルト設定
        Row = 7
        TileType = 5
        scoreMaxDigit = 6

        CurrentFolder = CurDir() + "/skin/normal"


        '消去判定のしきい値設定
        DeleteTileLimit = 4

        Dim str As String
        str = BitmapReload(CurDir() + "/skin/normal")
        If str <> "0" Then
            End
        End If


        BackBufferPic.Width = Me.ClientSize.Width
        BackBufferPic.Height = Me.ClientSize.Height
        BackBufferImage = New Bitmap(BackBufferPic.Width, BackBufferPic.Height)
        BackBufferGraphics = Graphics.FromImage(BackBufferImage)

        If Me.ClientSize.Height > Me.ClientSize.Width Then
            ' Fits the grid into the smaller client dimension after leaving a margin of wait on
            ' each side. For example, a 500×440 client with Row 7 gives (440 − 120) / 7 ≈ 45.7,
            ' which is stored as 46 in the Integer.
            TileSize = (Me.ClientSize.Width - (wait * 2)) / Row
        Else
            TileSize = (Me.ClientSize.Height - (wait * 2)) / Row
        End If

        BackBufferPic.Width = Me.ClientSize.Width
        BackBufferPic.Height = Me.ClientSize.Height
        BackBufferImage = New Bitmap(BackBufferPic.Width, BackBufferPic.Height)
        BackBufferGraphics = Graphics.FromImage(BackBufferImage)

        If Me.ClientSize.Height > Me.ClientSize.Width Then
            TileSize = (Me.ClientSize.Width - (wait * 2)) / Row
        Else
            TileSize = (Me.ClientSize.Height - (wait * 2)) / Row
        End If

        ' Blank tiles are switched on at startup, before the first board is generated.
        NullTileUse = True
        SetNewGame()
    End Sub

    ''' <summary>
    ''' Handles all gameplay keys: C opens the config panel, E exits, N starts a new game, the
    ''' arrows move the cursor, Space pushes tiles, and Enter clears the flagged groups.
    ''' </summary>
    Private Sub Form1_KeyDown(ByVal sender As Object, ByVal e As System.Windows.Forms.KeyEventArgs) Handles Me.KeyDown

        'C:ふぁんくしょん
        If e.KeyCode = Keys.C Then
            ' Stopping FrameTimer freezes drawing and score counting while the config panel is
            ' open, and Enter is ignored until OK restarts it.
            SetConfig()
            config.Visible = True
            FrameTimer.Enabled = False
        End If

        'E:終了
        If e.KeyCode = Keys.E Then
            End
        End If

        'N:新規ゲーム
        If e.KeyCode = Keys.N Then
            SetNewGame()
        End If

        'タイル少し上に移動
        If e.KeyCode = Keys.Up Then
            ' The cursor turns to face the key direction even when it cannot move, so Space always
            ' acts in the last arrow direction pressed.
            If CurHoukou <> Houkou.Up Then
                CurPic = UpCurPic
            End If
            CurHoukou = Houkou.Up

            ' The cursor stays within indices 0..Row + 1 and moves only onto an empty cell, so it
            ' travels the border ring and any blank interior cells.
            If Cur.Y > 0 Then
                If tile(Cur.X, Cur.Y - 1) = 0 Then
                    Cur.Y = Cur.Y - 1
                End If
            End If
        End If

        'タイル少し下に移動
        If e.KeyCode = Keys.Down Then
            If CurHoukou <> Houkou.Down Then
                CurPic = DownCurPic
            End If
            CurHoukou = Houkou.Down

            ' Row + 1 is the bottom border row, which is the furthest the cursor may go.
            If Cur.Y < Row + 1 Then
                If tile(Cur.X, Cur.Y + 1) = 0 Then
                    Cur.Y = Cur.Y + 1
                End If
            End If
        End If

        If e.KeyCode = Keys.Left Then
            If CurHoukou <> Houkou.Left Then
                CurPic = LeftCurPic
            End If
            CurHoukou = Houkou.Left

            If Cur.X > 0 Then
                If tile(Cur.X - 1, Cur.Y) = 0 Then
                    Cur.X = Cur.X - 1
                End If
            End If
        End If

        If e.KeyCode = Keys.Right Then
            If CurHoukou <> Houkou.Right Then
                CurPic = RightCurPic
            End If
            CurHoukou = Houkou.Right

            If Cur.X < Row + 1 Then
                If tile(Cur.X + 1, Cur.Y) = 0 Then
                    Cur.X = Cur.X + 1
                End If
            End If
        End If

        ' Space targets the cell in front of the cursor and pushes the chain of tiles starting
        ' there one step further in the facing direction.
        If e.KeyCode = Keys.Space Then
            Dim MovePoint As Point
            Select Case CurHoukou
                Case Houkou.Right
                    MovePoint.X = Cur.X + 1
                    MovePoint.Y = Cur.Y
                Case Houkou.Down
                    MovePoint.X = Cur.X
                    MovePoint.Y = Cur.Y + 1
                Case Houkou.Up
                    MovePoint.X = Cur.X
                    MovePoint.Y = Cur.Y - 1
                Case Houkou.Left
                    MovePoint.X = Cur.X - 1
                    MovePoint.Y = Cur.Y
            End Select
            ' A target at -1 or Row + 2 lies outside the arrays, which happens when the cursor
            ' faces outward from the border, so nothing is pushed.
            If MovePoint.X = -1 Then Exit Sub
            If MovePoint.Y = -1 Then Exit Sub
            If MovePoint.X = Row + 2 Then Exit Sub
            If MovePoint.Y = Row + 2 Then Exit Sub

            ' An empty target means there is nothing to push, but the wrap and regroup steps below
            ' still run.
            If tile(MovePoint.X, MovePoint.Y) <> 0 Then
                MoveSet(MovePoint.X, MovePoint.Y, CurHoukou)
            End If

            ' Tiles pushed into a border cell wrap to the opposite border and are pushed back
            ' inward. For example, with Row 7, the cursor at (0,3) facing right, and row 3 holding
            ' a..g: g lands at (8,3), moves to (0,3), and is pushed into (1,3), giving g a b c d e
            ' f.
            Dim y, x As Integer
            x = 0
            For y = 1 To Row
                If tile(x, y) <> 0 Then
                    tile(Row + 1, y) = tile(x, y)
                    tile(x, y) = 0
                    MoveSet(Row + 1, y, Houkou.Left)
                End If
            Next

            x = Row + 1
            For y = 1 To Row
                If tile(x, y) <> 0 Then
                    tile(0, y) = tile(x, y)
                    tile(x, y) = 0
                    MoveSet(0, y, Houkou.Right)
                End If
            Next

            y = 0
            For x = 1 To Row
                If tile(x, y) <> 0 Then
                    tile(x, Row + 1) = tile(x, y)
                    tile(x, y) = 0
                    MoveSet(x, Row + 1, Houkou.Up)
                End If
            Next

            y = Row + 1
            For x = 1 To Row
                If tile(x, y) <> 0 Then
                    tile(x, 0) = tile(x, y)
                    tile(x, y) = 0
                    MoveSet(x, 0, Houkou.Down)
                End If
            Next

            ' Regroups the board after the push so DeleteTile reflects the new layout.
            Call TileDelete()
        End If

        ' Enter works only while FrameTimer is running, so it does nothing while the config panel
        ' from the C key is open.
        If e.KeyCode = Keys.Enter Then
            If FrameTimer.Enabled = True Then
                FrameTimer.Enabled = False
                Dim i As Integer
                Dim mark(MaxMarking) As Integer
                For i = 0 To MaxMarking
                    mark(i) = 0
                Next
                Dim x, y As Integer
                For x = 1 To Row
                    For y = 1 To Row
                        ' Counts the cells per group label left by the last TileDelete.
                        If CheckTile(x, y) <> 0 Then
                            mark(CheckTile(x, y)) += 1
                        End If
                    Next
                Next

                Dim delete_tile_count As Integer = 0
                ' Groups smaller than DeleteTileLimit score nothing, and delete_tile_count becomes
                ' the number of groups that do score.
                For i = 1 To MaxMarking
                    If mark(i) < DeleteTileLimit Then
                        mark(i) = 0
                    Else
                        delete_tile_count += 1
                        ' Each scoring group is worth its size cubed.
                        mark(i) = mark(i) ^ 3
                    End If
                Next
                ' The cubes are summed and multiplied by the number of scoring groups. For
                ' example, with a limit of 4, groups of 4 and 5 give (64 + 125) × 2 = 378.
                For i = 1 To MaxMarking
                    AddScore += mark(i) * delete_tile_count
                Next
                ScoreAdder = True
                ' The DeleteTile cells are emptied and their marks cleared, and TileDelete is not
                ' rerun, so a second Enter finds only groups below the limit and adds nothing.
                For x = 1 To Row
                    For y = 1 To Row
                        If DeleteTile(x, y) = True Then
                            tile(x, y) = 0
                            DeleteTile(x, y) = False
                            CheckTile(x, y) = 0
                        End If
                    Next
                Next
                FrameTimer.Enabled = True
            End If
        End If
    End Sub


    ''' <summary>
    ''' Moves the tile at (X, Y) one cell in MoveHoukou. If the destination is occupied, it first
    ''' pushes that tile recursively, so a whole line shifts from the far end back toward (X, Y),
    ''' which ends empty.
    ''' </summary>
    Private Sub MoveSet(ByVal X As Integer, ByVal Y As Integer, ByVal MoveHoukou As Houkou)
        Dim Move As Point
        Move.X = X
        Move.Y = Y

        Select Case MoveHoukou
            Case Houkou.Up
                Move.Y = Move.Y - 1
            Case Houkou.Down
                Move.Y = Move.Y + 1
            Case Houkou.Left
                Move.X = Move.X - 1
            Case Houkou.Right
                Move.X = Move.X + 1
        End Select

        ' If the cursor stands on an interior destination cell, it is carried one step along with
        ' the push; a cursor on the border ring is not moved.
        If Move.X = Cur.X And Move.Y = Cur.Y Then
            If Cur.X > 0 And Cur.X < (Row + 1) And Cur.Y > 0 And Cur.Y < (Row + 1) Then
                Select Case MoveHoukou
                    Case Houkou.Up
                        Cur.Y -= 1
                    Case Houkou.Down
                        Cur.Y += 1
                    Case Houkou.Left
                        Cur.X -= 1
                    Case Houkou.Right
                        Cur.X += 1
                End Select
            End If
        End If


        ' The recursion ends at the first empty cell, which is at the latest the border cell at
        ' the edge of the field.
        If tile(Move.X, Move.Y) <> 0 Then
            Call MoveSet(Move.X, Move.Y, MoveHoukou)
        End If
        tile(Move.X, Move.Y) = tile(X, Y)
        tile(X, Y) = 0
    End Sub

    ''' <summary>
    ''' Flood fill that gives MarkNum to every tile connected to (x, y) by same-type horizontal or
    ''' vertical neighbours. It stops at cells already labelled and at empty cells.
    ''' </summary>
    Private Sub MakeCheck(ByVal x As Integer, ByVal y As Integer, ByVal MarkNum As Integer)
        If CheckTile(x, y) <> 0 Then
            Exit Sub
        End If

        If tile(x, y) = 0 Then
            CheckTile(x, y) = 0
            Exit Sub
        End If

        CheckTile(x, y) = MarkNum

        ' The y < Row, y > 1, x < Row and x > 1 tests keep the fill inside 1..Row. Because And
        ' evaluates both sides, the neighbour read can touch the border ring, which is still
        ' inside the arrays.
        If tile(x, y) = tile(x, y + 1) And y < Row Then
            Call MakeCheck(x, y + 1, MarkNum)
        End If
        If tile(x, y) = tile(x, y - 1) And y > 1 Then
            Call MakeCheck(x, y - 1, MarkNum)
        End If
        If tile(x, y) = tile(x + 1, y) And x < Row Then
            Call MakeCheck(x + 1, y, MarkNum)
        End If
        If tile(x, y) = tile(x - 1, y) And x > 1 Then
            Call MakeCheck(x - 1, y, MarkNum)
        End If
    End Sub

    ''' <summary>
    ''' Rebuilds the group labels and deletion flags for the whole field, and records MaxMarking for
    ''' the Enter handler.
    ''' </summary>
    Private Sub TileDelete()
        Dim MarkNum As Integer
        Dim x, y As Integer

        For y = 1 To Row
            For x = 1 To Row
                CheckTile(x, y) = 0
                DeleteTile(x, y) = False
            Next
        Next

        ' Each unlabelled non-empty cell starts a new group, so labels run 1, 2, 3… in
        ' column-by-column scan order.
        MarkNum = 1
        For x = 1 To Row
            For y = 1 To Row
                If CheckTile(x, y) = 0 And tile(x, y) <> 0 Then
                    MakeCheck(x, y, MarkNum)
                    MarkNum = MarkNum + 1
                End If
            Next
        Next
        ' MarkNum has already been advanced past the last label, so MaxMarking is the group count
        ' plus one.
        MaxMarking = MarkNum

        Dim tile_ritu(MarkNum) As Integer
        Dim i As Integer
        For i = 0 To MarkNum
            tile_ritu(i) = 0
        Next

        For x = 1 To Row
            For y = 1 To Row
                If CheckTile(x, y) <> 0 Then
                    tile_ritu(CheckTile(x, y)) += 1
                End If
            Next
        Next

        '消すタイルをしらべる
        For x = 1 To Row
            For y = 1 To Row
                ' Empty cells have label 0, and tile_ritu(0) stays 0, so they are never flagged
                ' while the limit is at least 1.
                If tile_ritu(CheckTile(x, y)) >= DeleteTileLimit Then
                    DeleteTile(x, y) = True
                End If
            Next
        Next
    End Sub

    ''' <summary>
    ''' Called once per frame to move part of AddScore into score. The score is capped at
    ''' scoreMaxDigit nines, and the pending amount is not drained once the cap is reached.
    ''' </summary>
    Private Sub ScoreAdd()
        If score >= (10 ^ scoreMaxDigit) - 1 Then
            Exit Sub
        End If

        Dim step_score As Integer
        ' Each frame pays AddScore / 6 (60 / ScoreAddPer). For example, 378 pending pays 63, then
        ' 52, and so on. When that share would be 10 or less, which holds for anything up to 65
        ' pending, the whole remainder is paid at once.
        step_score = Int(AddScore / (60 / ScoreAddPer))
        If step_score <= 10 Then
            step_score = AddScore
        End If
        If AddScore < 10 Then
            step_score = AddScore
        End If

        score += step_score
        AddScore -= step_score

        If AddScore = 0 Then
            ScoreAdder = False
        End If
        ' Clamps the score to 999999 when scoreMaxDigit is 6, which keeps it within the digits
        ' drawn.
        If score >= (10 ^ scoreMaxDigit) - 1 Then
            score = (10 ^ scoreMaxDigit) - 1
        End If
    End Sub

    ''' <summary>
    ''' Advances the score animation on every tick, then, unless minimized, draws the background,
    ''' tiles, border frame, cursor, deletion frames and score in that order, so later layers cover
    ''' earlier ones.
    ''' </summary>
    Private Sub FrameTimer_Tick(ByVal sender As Object, ByVal e As System.EventArgs) Handles FrameTimer.Tick
        '点の加算
        ScoreAdd()

        'ウィンドウを最小化したら何もしない
        If Me.WindowState = FormWindowState.Minimized Then
            Exit Sub
        End If


        '背景の描画
        Dim x, y As Integer
        Dim LoopY As Integer = 1
        Dim LoopX As Integer = 1
        y = 0
        ' Tiles the background bitmap from the top-left corner until it passes the right and
        ' bottom edges of the buffer.
        Do While LoopY <> 0
            x = 0
            LoopX = 1
            Do While LoopX <> 0
                BackBufferGraphics.DrawImage(Back, x, y)
                x = x + Back.Width
                If x > BackBufferImage.Width Then
                    LoopX = 0
                End If
            Loop
            y = y + Back.Height
            If y > BackBufferImage.Height Then
                LoopY = 0
            End If
        Loop


        'タイルの描画
        Dim TileNum As Integer
        For x = 1 To Row
            For y = 1 To Row
                TileNum = tile(x, y)
                If TileNum <> 0 Then
                    ' Grid cell x maps to pixel wait + (x − 1) × TileSize, so cell 1 starts at the
                    ' margin and border index 0 falls one tile before it.
                    BackBufferGraphics.DrawImage(TilePic(TileNum), wait + (x - 1) * TileSize, wait + (y - 1) * TileSize, TileSize, TileSize)
                End If
            Next
        Next


        '枠の描画
        y = 0
        ' Draws out_frame over every border-ring cell on all four sides, at indices 0 and Row + 1.
        For x = 0 To Row + 1
            BackBufferGraphics.DrawImage(out_frame, wait + (x - 1) * TileSize, wait + (y - 1) * TileSize, TileSize, TileSize)
        Next
        y = Row + 1
        For x = 0 To Row + 1
            BackBufferGraphics.DrawImage(out_frame, wait + (x - 1) * TileSize, wait + (y - 1) * TileSize, TileSize, TileSize)
        Next
        x = 0
        For y = 0 To Row + 1
            BackBufferGraphics.DrawImage(out_frame, wait + (x - 1) * TileSize, wait + (y - 1) * TileSize, TileSize, TileSize)
        Next
        x = Row + 1
        For y = 0 To Row + 1
            BackBufferGraphics.DrawImage(out_frame, wait + (x - 1) * TileSize, wait + (y - 1) * TileSize, TileSize, TileSize)
        Next


        '耀きの描画
        Dim CursorPoint As Point
        ' Centres the cursor bitmap in its cell. For example, a TileSize of 46 and a cursor 30
        ' pixels wide give an offset of 8.
        CursorPoint.X = wait + (TileSize * (Cur.X - 1)) + (TileSize - CurPic.Width) / 2
        CursorPoint.Y = wait + (TileSize * (Cur.Y - 1)) + (TileSize - CurPic.Height) / 2
        BackBufferGraphics.DrawImage(CurPic, CursorPoint)


        '消去判定の描画
        For x = 1 To Row
            For y = 1 To Row
                If DeleteTile(x, y) = True Then
                    BackBufferGraphics.DrawImage(FramePic, wait + (x - 1) * TileSize, wait + (y - 1) * TileSize, TileSize, TileSize)
                End If
            Next
        Next

        'スコアの描画

        Dim ScoreIntArray(scoreMaxDigit) As Integer
        Dim TmpScore As Integer
        TmpScore = score
        ' Splits the score into digits with index 1 as the ones digit, so unused high digits are
        ' drawn as zeros, and 1234 shows as 001234.
        For x = 1 To scoreMaxDigit
            ScoreIntArray(x) = TmpScore Mod 10
            TmpScore = Int(TmpScore / 10)
        Next

        y = PointWait
        For x = 1 To scoreMaxDigit
            Dim ScoreX As Integer
            ' Digits are laid out right to left from the right edge, each using NumPic(1).Width as
            ' its width, so the ones digit sits nearest the edge.
            ScoreX = BackBufferImage.Width - (PointWait + NumPic(1).Width * x)
            BackBufferGraphics.DrawImage(NumPic(ScoreIntArray(x)), ScoreX, y)
        Next

        Dim small_g As Graphics
        ' The finished frame goes to the screen in one DrawImage. Drawing done this way is not
        ' kept by the control, which is why it is repeated every tick.
        small_g = BackBufferPic.CreateGraphics()
        small_g.DrawImage(BackBufferImage, 0, 0)
        small_g.Dispose()
    End Sub

    ''' <summary>
    ''' Rebuilds the back buffer at the new client size, recomputes TileSize with the same formula
    ''' as Form1_Load, and stacks Label1–Label3 in the bottom-right corner.
    ''' </summary>
    Private Sub Form1_Resize(ByVal sender As Object, ByVal e As System.EventArgs) Handles MyBase.Resize
        ' Row is still 0 before Form1_Load runs, and the TileSize division below needs it to be
        ' non-zero.
        If Row = 0 Then Exit Sub

        If BackBufferPic.Width = Me.Width And BackBufferPic.Height = Me.Height Then Exit Sub

        'ウィンドウを最小化したら何もしない
        If Me.WindowState = FormWindowState.Minimized Then
            Exit Sub
        End If


        BackBufferPic.Width = Me.ClientSize.Width
        BackBufferPic.Height = Me.ClientSize.Height
        BackBufferGraphics.Dispose()
        BackBufferImage.Dispose()
        BackBufferImage = New Bitmap(BackBufferPic.Width, BackBufferPic.Height)
        BackBufferGraphics = Graphics.FromImage(BackBufferImage)

        If Me.ClientSize.Height > Me.ClientSize.Width Then
            TileSize = (Me.ClientSize.Width - (wait * 2)) / Row
        Else
            TileSize = (Me.ClientSize.Height - (wait * 2)) / Row
        End If


        ' Label1 sits at the bottom with Label2 and Label3 stacked above it; all three use
        ' Label1's size for spacing and alignment.
        Label1.Left = Me.ClientSize.Width - (LabelWait + Label1.Width)
        Label1.Top = Me.ClientSize.Height - (LabelWait + Label1.Height)
        Label2.Left = Me.ClientSize.Width - (LabelWait + Label1.Width)
        Label2.Top = Me.ClientSize.Height - (LabelWait * 2 + (Label1.Height * 2))
        Label3.Left = Me.ClientSize.Width - (LabelWait + Label1.Width)
        Label3.Top = Me.ClientSize.Height - (LabelWait * 3 + (Label1.Height * 3))

    End Sub

    ''' <summary>
    ''' Clicking this label starts a new game, the same as the N key.
    ''' </summary>
    Private Sub Label3_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Label3.Click
        SetNewGame()
    End Sub

    ''' <summary>
    ''' Each clickable label shows a border while the mouse button is held and drops it on release
    ''' or when the pointer leaves.
    ''' </summary>
    Private Sub Label3_MouseDown(ByVal sender As Object, ByVal e As System.Windows.Forms.MouseEventArgs) Handles Label3.MouseDown
        Label3.BorderStyle = BorderStyle.FixedSingle
    End Sub

    Private Sub Label3_MouseLeave(ByVal sender As Object, ByVal e As System.EventArgs) Handles Label3.MouseLeave
        Label3.BorderStyle = BorderStyle.None
    End Sub

    Private Sub Label3_MouseUp(ByVal sender As Object, ByVal e As System.Windows.Forms.MouseEventArgs) Handles Label3.MouseUp
        Label3.BorderStyle = BorderStyle.None
    End Sub

    ''' <summary>
    ''' Opens the config panel filled with the current settings, as the C key does, but leaves
    ''' FrameTimer as it is.
    ''' </summary>
    Private Sub Label2_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Label2.Click
        SetConfig()
        config.Visible = True
    End Sub

    Private Sub Label2_MouseDown(ByVal sender As Object, ByVal e As System.Windows.Forms.MouseEventArgs) Handles Label2.MouseDown
        Label2.BorderStyle = BorderStyle.FixedSingle
    End Sub

    Private Sub Label2_MouseLeave(ByVal sender As Object, ByVal e As System.EventArgs) Handles Label2.MouseLeave
        Label2.BorderStyle = BorderStyle.None
    End Sub

    Private Sub Label2_MouseUp(ByVal sender As Object, ByVal e As System.Windows.Forms.MouseEventArgs) Handles Label2.MouseUp
        Label2.BorderStyle = BorderStyle.None
    End Sub

    ''' <summary>
    ''' Clicking this label ends the program, the same as the E key.
    ''' </summary>
    Private Sub Label1_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Label1.Click
        End
    End Sub

    Private Sub Label1_MouseDown(ByVal sender As Object, ByVal e As System.Windows.Forms.MouseEventArgs) Handles Label1.MouseDown
        Label1.BorderStyle = BorderStyle.FixedSingle
    End Sub

    Private Sub Label1_MouseLeave(ByVal sender As Object, ByVal e As System.EventArgs) Handles Label1.MouseLeave
        Label1.BorderStyle = BorderStyle.None
    End Sub

    Private Sub Label1_MouseUp(ByVal sender As Object, ByVal e As System.Windows.Forms.MouseEventArgs) Handles Label1.MouseUp
        Label1.BorderStyle = BorderStyle.None
    End Sub

    ''' <summary>
    ''' Applies the config panel: it reads the row count, tile types, blank-tile choice and delete
    ''' limit, resizes the tiles for the new Row, and starts a new game.
    ''' </summary>
    Private Sub Label8_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Label8.Click
        config.Enabled = True
        FrameTimer.Enabled = True
        Row = CInt(set_row.Text)
        TileType = CInt(set_tiletype.Text)
        ' Label7 shows the option that would be switched to, so "使う" showing means blank tiles are
        ' currently off.
        If Label7.Text = "使う" Then
            NullTileUse = False
        Else
            NullTileUse = True
        End If

        DeleteTileLimit = CInt(del.Text)

        If Me.ClientSize.Height > Me.ClientSize.Width Then
            TileSize = (Me.ClientSize.Width - (wait * 2)) / Row
        Else
            TileSize = (Me.ClientSize.Height - (wait * 2)) / Row
        End If
        SetNewGame()

        config.Visible = False

    End Sub


    Private Sub Label8_MouseDown(ByVal sender As Object, ByVal e As System.Windows.Forms.MouseEventArgs) Handles Label8.MouseDown
        Label8.BorderStyle = BorderStyle.FixedSingle
    End Sub

    Private Sub Label8_MouseLeave(ByVal sender As Object, ByVal e As System.EventArgs) Handles Label8.MouseLeave
        Label8.BorderStyle = BorderStyle.None
    End Sub

    Private Sub Label8_MouseUp(ByVal sender As Object, ByVal e As System.Windows.Forms.MouseEventArgs) Handles Label8.MouseUp
        Label8.BorderStyle = BorderStyle.None
    End Sub

    Private Sub Label4_MouseDown(ByVal sender As Object, ByVal e As System.Windows.Forms.MouseEventArgs) Handles Label4.MouseDown
        Label4.BorderStyle = BorderStyle.FixedSingle
    End Sub

    Private Sub Label4_MouseLeave(ByVal sender As Object, ByVal e As System.EventArgs) Handles Label4.MouseLeave
        Label4.BorderStyle = BorderStyle.None
    End Sub

    Private Sub Label4_MouseUp(ByVal sender As Object, ByVal e As System.Windows.Forms.MouseEventArgs) Handles Label4.MouseUp
        Label4.BorderStyle = BorderStyle.None
    End Sub

    Private Sub Label4_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Label4.Click
        ' A larger Row would index past the tile arrays.
        If CDbl(set_row.Text) = MaxRow Then Exit Sub
        set_row.Text = CStr(CDbl(set_row.Text) + 1)
    End Sub

    Private Sub Label6_MouseDown(ByVal sender As Object, ByVal e As System.Windows.Forms.MouseEventArgs) Handles Label6.MouseDown
        Label6.BorderStyle = BorderStyle.FixedSingle
    End Sub

    Private Sub Label6_MouseLeave(ByVal sender As Object, ByVal e As System.EventArgs) Handles Label6.MouseLeave
        Label6.BorderStyle = BorderStyle.None
    End Sub

    Private Sub Label6_MouseUp(ByVal sender As Object, ByVal e As System.Windows.Forms.MouseEventArgs) Handles Label6.MouseUp
        Label6.BorderStyle = BorderStyle.None
    End Sub

    Private Sub Label6_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Label6.Click
        ' The row count is kept between 4 and MaxRow by the two arrow labels.
        If CDbl(set_row.Text) = 4 Then Exit Sub
        set_row.Text = CStr(CDbl(set_row.Text) - 1)
    End Sub

    Private Sub Label11_MouseDown(ByVal sender As Object, ByVal e As System.Windows.Forms.MouseEventArgs) Handles Label11.MouseDown
        Label11.BorderStyle = BorderStyle.FixedSingle
    End Sub

    Private Sub Label11_MouseLeave(ByVal sender As Object, ByVal e As System.EventArgs) Handles Label11.MouseLeave
        Label11.BorderStyle = BorderStyle.None
    End Sub

    Private Sub Label11_MouseUp(ByVal sender As Object, ByVal e As System.Windows.Forms.MouseEventArgs) Handles Label11.MouseUp
        Label11.BorderStyle = BorderStyle.None
    End Sub

    Private Sub Label11_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Label11.Click
        ' The tile-type count is kept between 2 and MaxTileType, so it never asks for a tile
        ' bitmap that was not loaded.
        If CDbl(set_tiletype.Text) = MaxTileType Then Exit Sub
        set_tiletype.Text = CStr(CDbl(set_tiletype.Text) + 1)
    End Sub

    Private Sub Label9_MouseDown(ByVal sender As Object, ByVal e As System.Windows.Forms.MouseEventArgs) Handles Label9.MouseDown
        Label9.BorderStyle = BorderStyle.FixedSingle
    End Sub

    Private Sub Label9_MouseLeave(ByVal sender As Object, ByVal e As System.EventArgs) Handles Label9.MouseLeave
        Label9.BorderStyle = BorderStyle.None
    End Sub

    Private Sub Label9_MouseUp(ByVal sender As Object, ByVal e As System.Windows.Forms.MouseEventArgs) Handles Label9.MouseUp
        Label9.BorderStyle = BorderStyle.None
    End Sub

    Private Sub Label9_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Label9.Click
        If CDbl(set_tiletype.Text) = 2 Then Exit Sub
        set_tiletype.Text = CStr(CDbl(set_tiletype.Text) - 1)
    End Sub

    Private Sub Label14_MouseDown(ByVal sender As Object, ByVal e As System.Windows.Forms.MouseEventArgs) Handles Label14.MouseDown
        Label14.BorderStyle = BorderStyle.FixedSingle
    End Sub

    Private Sub Label14_MouseLeave(ByVal sender As Object, ByVal e As System.EventArgs) Handles Label14.MouseLeave
        Label14.BorderStyle = BorderStyle.None
    End Sub

    Private Sub Label14_MouseUp(ByVal sender As Object, ByVal e As System.Windows.Forms.MouseEventArgs) Handles Label14.MouseUp
        Label14.BorderStyle = BorderStyle.None
    End Sub

    Private Sub Label14_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Label14.Click
        ' The delete limit is kept between 2 and 10.
        If CDbl(del.Text) = 10 Then Exit Sub
        del.Text = CStr(CDbl(del.Text) + 1)
    End Sub

    Private Sub Label12_MouseDown(ByVal sender As Object, ByVal e As System.Windows.Forms.MouseEventArgs) Handles Label12.MouseDown
        Label12.BorderStyle = BorderStyle.FixedSingle
    End Sub

    Private Sub Label12_MouseLeave(ByVal sender As Object, ByVal e As System.EventArgs) Handles Label12.MouseLeave
        Label12.BorderStyle = BorderStyle.None
    End Sub

    Private Sub Label12_MouseUp(ByVal sender As Object, ByVal e As System.Windows.Forms.MouseEventArgs) Handles Label12.MouseUp
        Label12.BorderStyle = BorderStyle.None
    End Sub

    Private Sub Label12_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Label12.Click
        If CDbl(del.Text) = 2 Then Exit Sub
        del.Text = CStr(CDbl(del.Text) - 1)
    End Sub

    ''' <summary>
    ''' Swaps the blank-tile choice shown in the panel; it takes effect only when Label8 applies the
    ''' settings.
    ''' </summary>
    Private Sub Label7_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Label7.Click
        If Label7.Text = "使う" Then
            Label15.Text = "空白タイルを使う"
            Label7.Text = "使わない"
        Else
            Label15.Text = "空白タイルを使わない"
            Label7.Text = "使う"
        End If
    End Sub

    Private Sub Label21_MouseDown(ByVal sender As Object, ByVal e As System.Windows.Forms.MouseEventArgs) Handles Label21.MouseDown
        Label21.BorderStyle = BorderStyle.FixedSingle
    End Sub

    Private Sub Label21_MouseLeave(ByVal sender As Object, ByVal e As System.EventArgs) Handles Label21.MouseLeave
        Label21.BorderStyle = BorderStyle.None
    End Sub

    Private Sub Label21_MouseUp(ByVal sender As Object, ByVal e As System.Windows.Forms.MouseEventArgs) Handles Label21.MouseUp
        Label21.BorderStyle = BorderStyle.None
    End Sub

    ''' <summary>
    ''' Hides the ver panel, which Label22 shows.
    ''' </summary>
    Private Sub Label21_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Label21.Click
        ver.Visible = False
    End Sub

    Private Sub Label22_MouseDown(ByVal sender As Object, ByVal e As System.Windows.Forms.MouseEventArgs) Handles Label22.MouseDown
        Label22.BorderStyle = BorderStyle.FixedSingle
    End Sub

    Private Sub Label22_MouseLeave(ByVal sender As Object, ByVal e As System.EventArgs) Handles Label22.MouseLeave
        Label22.BorderStyle = BorderStyle.None
    End Sub

    Private Sub Label22_MouseUp(ByVal sender As Object, ByVal e As System.Windows.Forms.MouseEventArgs) Handles Label22.MouseUp
        Label22.BorderStyle = BorderStyle.None
    End Sub

    Private Sub Label22_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Label22.Click
        ver.Visible = True
    End Sub

    ''' <summary>
    ''' Opens a fixed web page through the shell's default handler for the address.
    ''' </summary>
    Private Sub LinkLabel1_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles LinkLabel1.Click
        System.Diagnostics.Process.Start("http://games.example")

    End Sub

    ''' <summary>
    ''' Lets the user pick a skin folder and loads it. On failure, BitmapReload's return value names
    ''' the missing path in the message. CurrentFolder changes only when every file loaded.
    ''' </summary>
    Private Sub Label23_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Label23.Click
        Dim bfc As New ClassBroseForFolder
        With bfc
            .RootFolder = ClassBroseForFolder.ROOT.CSIDL_DESKTOP
            .SelectedPath = CurrentFolder
            .Description = "絵柄のあるフォルダを選んでください"
            .ShowNewFolderButton = False

            If .ShowDialog(Me) = DialogResult.OK Then
                Dim str As String = .SelectedPath

                str = BitmapReload(str)
                If str <> "0" Then
                    MsgBox(str + "　がありません", MsgBoxStyle.ApplicationModal Or MsgBoxStyle.Critical, "絵柄を変更できません")
                Else
                    CurrentFolder = .SelectedPath
                End If
            End If

        End With
    End Sub

    ''' <summary>
    ''' Loads every skin bitmap from Folder and returns "0" on success. Otherwise it returns the
    ''' first missing folder or file path it finds, stopping there. Files are checked and loaded in
    ''' this order: the four cursors, tile1–tile6, digits 0–9, frame, back, and out_frame.
    ''' </summary>
    Private Function BitmapReload(ByVal Folder As String) As String
        If Dir(Folder, FileAttribute.Directory) = "" Then
            Return Folder
        End If

        '耀きのロード
        If Dir(Folder & "/up_cur.bmp") = "" Then
            Return Folder & "/up_cur.bmp"
        End If
        If Dir(Folder & "/left_cur.bmp") = "" Then
            Return Folder & "/left_cur.bmp"
        End If
        If Dir(Folder & "/down_cur.bmp") = "" Then
            Return Folder & "/down_cur.bmp"
        End If
        If Dir(Folder & "/right_cur.bmp") = "" Then
            Return Folder & "/right_cur.bmp"
        End If

        Me.UpCurPic = New Bitmap(Folder & "/up_cur.bmp")
        Me.LeftCurPic = New Bitmap(Folder & "/left_cur.bmp")
        Me.DownCurPic = New Bitmap(Folder & "/down_cur.bmp")
        Me.RightCurPic = New Bitmap(Folder & "/right_cur.bmp")

        UpCurPic.MakeTransparent(MaskColor)
        DownCurPic.MakeTransparent(MaskColor)
        LeftCurPic.MakeTransparent(MaskColor)
        RightCurPic.MakeTransparent(MaskColor)

        Dim i As Integer
        ' All MaxTileType tile images are required whatever TileType is set to, so the config
        ' panel can raise TileType without reloading.
        For i = 1 To MaxTileType
            If Dir(Folder & "/tile" & CStr(i) & ".bmp") = "" Then
                Return Folder & "/tile" & CStr(i) & ".bmp"
            End If
            TilePic(i) = Image.FromFile(Folder & "/tile" & CStr(i) & ".bmp")
            TilePic(i).MakeTransparent(MaskColor)
        Next

        '点のロード
        For i = 0 To 9
            If Dir(Folder & "/" & CStr(i) & ".bmp") = "" Then
                Return Folder & "/" & CStr(i) & ".bmp"
            End If
            NumPic(i) = Image.FromFile(Folder & "/" & CStr(i) & ".bmp")
            NumPic(i).MakeTransparent(MaskColor)
        Next

        '消去枠のロード
        If Dir(Folder & "/frame.bmp") = "" Then
            Return Folder & "/frame.bmp"
        End If
        FramePic = New Bitmap(Folder & "/frame.bmp")
        FramePic.MakeTransparent(MaskColor)

        '背景のロード
        If Dir(Folder & "/back.bmp") = "" Then
            Return Folder & "/back.bmp"
        End If
        ' The background is the only image loaded without MakeTransparent, so it is drawn fully
        ' opaque.
        Back = New Bitmap(Folder & "/back.bmp")

        If Dir(Folder & "/out_frame.bmp") = "" Then
            Return Folder & "/out_frame.bmp"
        End If
        out_frame = New Bitmap(Folder & "/out_frame.bmp")
        out_frame.MakeTransparent(MaskColor)

        ' "0" is the success value that both callers test for.
        Return "0"
    End Function
End Class
