''' <summary>
''' Drives Form1 as the program does: the working directory holds skin/normal, then New Form1
''' and Show(), which runs Form1_Load. Private members are reached through reflection.
''' </summary>
Module Game
    Private Const Flags As Reflection.BindingFlags = Reflection.BindingFlags.Instance Or Reflection.BindingFlags.NonPublic Or Reflection.BindingFlags.Public

    Function Start() As Form1
        Environment.CurrentDirectory = AppDomain.CurrentDomain.BaseDirectory
        Dim f As New Form1
        f.Show()
        Return f
    End Function

    ''' <summary>A field of Form1, or a WithEvents control, which VB keeps behind a property.</summary>
    Function GetField(f As Form1, name As String) As Object
        Dim field = GetType(Form1).GetField(name, Flags)
        If field Is Nothing Then Return GetType(Form1).GetProperty(name, Flags).GetValue(f)
        Return field.GetValue(f)
    End Function

    Sub SetField(f As Form1, name As String, value As Object)
        GetType(Form1).GetField(name, Flags).SetValue(f, value)
    End Sub

    Function Run(f As Form1, name As String, ParamArray args As Object()) As Object
        Return GetType(Form1).GetMethod(name, Flags).Invoke(f, args)
    End Function

    Sub Press(f As Form1, key As Keys)
        Run(f, "Form1_KeyDown", f, New KeyEventArgs(key))
    End Sub

    Sub Click(f As Form1, label As String, Optional times As Integer = 1)
        For i = 1 To times
            Run(f, label & "_Click", f, EventArgs.Empty)
        Next
    End Sub

    Function Tiles(f As Form1) As Integer(,)
        Return CType(GetField(f, "tile"), Integer(,))
    End Function

    ''' <summary>
    ''' Writes play cells from one string a row (the digit is the tile kind, 0 empty), clears the
    ''' ring and runs TileDelete, as Space does after a push.
    ''' </summary>
    Sub Lay(f As Form1, ParamArray rows As String())
        Dim tile = Tiles(f)
        Array.Clear(tile, 0, tile.Length)
        For y = 1 To rows.Length
            For x = 1 To rows.Length
                tile(x, y) = Val(rows(y - 1).Chars(x - 1))
            Next
        Next
        Run(f, "TileDelete")
    End Sub

    Function RowOf(f As Form1, y As Integer) As String
        Dim tile = Tiles(f), s = ""
        For x = 0 To CInt(GetField(f, "Row")) + 1
            s &= tile(x, y)
        Next
        Return s
    End Function
End Module
