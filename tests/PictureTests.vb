Imports System.Runtime.InteropServices

''' <summary>
''' 絵柄の変更 (Label23) through ClassBroseForFolder and the folder dialog stand-in in stubs/, which
''' reads the chosen folder from standard input.
''' </summary>
Public Class PictureTests
    ''' <summary>
    ''' libc calls let the test put a pipe in place of file descriptor 0, the standard input the
    ''' folder dialog reads.
    ''' </summary>
    <DllImport("libc")> Private Shared Function pipe(fds As Integer()) As Integer
    End Function
    <DllImport("libc")> Private Shared Function write(fd As Integer, data As Byte(), count As IntPtr) As IntPtr
    End Function
    <DllImport("libc")> Private Shared Function dup(fd As Integer) As Integer
    End Function
    <DllImport("libc")> Private Shared Function dup2(fd As Integer, fd2 As Integer) As Integer
    End Function
    <DllImport("libc")> Private Shared Function close(fd As Integer) As Integer
    End Function

    ''' <summary>Clicks 絵柄の変更 with standard input holding just the answer.</summary>
    Private Shared Sub ChangePictures(f As Form1, answer As String)
        Dim fds(1) As Integer
        ' pipe fills fds(0) with the read end and fds(1) with the write end.
        Assert.Equal(0, pipe(fds))
        Dim bytes = Text.Encoding.UTF8.GetBytes(answer)
        write(fds(1), bytes, New IntPtr(bytes.Length))
        ' Closing the write end gives the reader end-of-file right after the answer, so the click
        ' never waits for more input.
        close(fds(1))
        ' The old descriptor 0 is kept so Finally can restore it even if the click throws.
        Dim saved = dup(0)
        dup2(fds(0), 0)
        Try
            Game.Click(f, "Label23")
        Finally
            dup2(saved, 0)
            close(saved)
            ' The read end closes last, after descriptor 0 points back at the saved input.
            close(fds(0))
        End Try
    End Sub

    ''' <summary>A copy of skin/normal in a new temporary folder.</summary>
    Private Shared Function CopySkin() As String
        ' A random name keeps each copy apart; each test deletes its copy at the end.
        Dim folder = IO.Path.Combine(IO.Path.GetTempPath(), IO.Path.GetRandomFileName())
        IO.Directory.CreateDirectory(folder)
        For Each file In IO.Directory.GetFiles(IO.Path.Combine(AppDomain.CurrentDomain.BaseDirectory, "skin", "normal"))
            IO.File.Copy(file, IO.Path.Combine(folder, IO.Path.GetFileName(file)))
        Next
        Return folder
    End Function

    <Fact>
    Sub ChosenFolderIsLoadedAndCancelKeepsTheOld()
        Using f = Game.Start()
            Dim folder = CopySkin()
            ' Kind 1 gets kind 2's picture, so TilePic(1) changing shows the folder was loaded.
            IO.File.Copy(folder & "/tile2.bmp", folder & "/tile1.bmp", True)
            Dim green = New Bitmap(folder & "/tile2.bmp").GetPixel(4, 4)
            Dim tilePic = Function() CType(Game.GetField(f, "TilePic"), Bitmap())(1)
            Assert.NotEqual(green, tilePic().GetPixel(4, 4))
            ' A line holding the folder path is the dialog's answer.
            ChangePictures(f, folder & vbLf)
            Assert.Equal(green, tilePic().GetPixel(4, 4))
            Assert.Equal(folder, Game.GetField(f, "CurrentFolder"))
            ' Cancel loads nothing, where an empty line would reload the preselected folder.
            IO.File.Copy(folder & "/tile3.bmp", folder & "/tile1.bmp", True)
            ' Input ends with nothing read; tile1 now holds tile3's picture, so a reload would
            ' replace kind 1's picture again.
            ChangePictures(f, "")
            Assert.Equal(green, tilePic().GetPixel(4, 4))
            Assert.Equal(folder, Game.GetField(f, "CurrentFolder"))
            IO.Directory.Delete(folder, True)
        End Using
    End Sub

    <Fact>
    Sub BitmapReloadNamesTheMissingFileAndKeepsTheFolder()
        Using f = Game.Start()
            Dim folder = CopySkin()
            IO.File.Delete(folder & "/frame.bmp")
            Dim current = Game.GetField(f, "CurrentFolder")
            ' BitmapReload returns the path of the missing file and leaves CurrentFolder alone.
            Assert.Equal(folder & "/frame.bmp", Game.Run(f, "BitmapReload", folder))
            Assert.Equal(current, Game.GetField(f, "CurrentFolder"))
            IO.Directory.Delete(folder, True)
        End Using
    End Sub
End Class
