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

    Function GetField(f As Form1, name As String) As Object
        Return GetType(Form1).GetField(name, Flags).GetValue(f)
    End Function

    Sub SetField(f As Form1, name As String, value As Object)
        GetType(Form1).GetField(name, Flags).SetValue(f, value)
    End Sub

    Function Run(f As Form1, name As String, ParamArray args As Object()) As Object
        Return GetType(Form1).GetMethod(name, Flags).Invoke(f, args)
    End Function
End Module
