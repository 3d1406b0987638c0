Imports System.Reflection

<Assembly: CollectionBehavior(DisableTestParallelization:=True)>

''' <summary>
''' Drives a real Form1: shown as Form1.Main shows it, then reached through its menus, buttons and
''' keys as a user reaches them. Form1's private members are read through reflection.
''' </summary>
Module Game
    ' Buttons numbered as in Form1: 1 blue, 2 red, 3 yellow, 4 green, 5 orange, 6 purple.
    ReadOnly ButtonNames() As String = {"picBlue", "picRed", "PicYellow", "PicGreen", "PicOrange", "picPurple"}
    Const Any = BindingFlags.NonPublic Or BindingFlags.Public Or BindingFlags.Instance

    Declare Function dup Lib "libc" (ByVal fd As Integer) As Integer
    Declare Function dup2 Lib "libc" (ByVal fd As Integer, ByVal fd2 As Integer) As Integer
    Declare Function close Lib "libc" (ByVal fd As Integer) As Integer
    Declare Function open Lib "libc" (ByVal path As String, ByVal flags As Integer) As Integer

    Function Start(Optional ByVal clientHeight As Integer = 0) As Form1
        Dim form As New Form1
        If clientHeight > 0 Then form.ClientSize = New Size(240, clientHeight)
        form.Show()
        Application.DoEvents()
        Return form
    End Function

    ''' <summary>Starts a game from the cover: OK, then a New Game menu item.</summary>
    Function StartGame(ByVal levelItem As String) As Form1
        Dim form = Start()
        Choose(form, "MenuItem8")
        Choose(form, levelItem)
        Return form
    End Function

    Function Member(ByVal form As Form1, ByVal name As String) As Object
        Dim field = GetType(Form1).GetField(name, Any)
        If field IsNot Nothing Then Return field.GetValue(form)
        Return GetType(Form1).GetProperty(name, Any).GetValue(form)
    End Function

    Sub Choose(ByVal form As Form1, ByVal item As String)
        CType(Member(form, item), MenuItem).PerformClick()
    End Sub

    Function Button(ByVal form As Form1, ByVal number As Integer) As PictureBox
        Return Member(form, ButtonNames(number - 1))
    End Function

    Function Lit(ByVal form As Form1, ByVal number As Integer) As Boolean
        Return CType(Button(form, number).Image, Bitmap).GetPixel(1, 1).GetBrightness() > 0.35
    End Function

    Function LitButtons(ByVal form As Form1) As IEnumerable(Of Integer)
        Return Enumerable.Range(1, 6).Where(Function(n) Lit(form, n)).ToArray()
    End Function

    Function ItemTexts(ByVal items As Menu.MenuItemCollection) As IEnumerable(Of String)
        Return items.Cast(Of MenuItem).Select(Function(m) m.Text).ToArray()
    End Function

    Private Sub Raise(ByVal target As Control, ByVal handler As String, ByVal e As EventArgs)
        GetType(Control).GetMethod(handler, Any).Invoke(target, {e})
    End Sub

    Sub MouseDown(ByVal form As Form1, ByVal number As Integer)
        Raise(Button(form, number), "OnMouseDown", New MouseEventArgs(MouseButtons.Left, 1, 5, 5, 0))
    End Sub

    Sub MouseUp(ByVal form As Form1, ByVal number As Integer)
        Raise(Button(form, number), "OnMouseUp", New MouseEventArgs(MouseButtons.Left, 1, 5, 5, 0))
    End Sub

    Sub Tap(ByVal form As Form1, ByVal number As Integer)
        MouseDown(form, number)
        MouseUp(form, number)
    End Sub

    Sub KeyDown(ByVal form As Form1, ByVal key As Keys)
        Raise(form, "OnKeyDown", New KeyEventArgs(key))
    End Sub

    Sub KeyUp(ByVal form As Form1, ByVal key As Keys)
        Raise(form, "OnKeyUp", New KeyEventArgs(key))
    End Sub

    ''' <summary>Taps the first count notes of the current song.</summary>
    Sub Repeat(ByVal form As Form1, ByVal count As Integer)
        Dim notes = CType(Member(form, "Notes"), Integer())
        For i = 0 To count - 1
            Tap(form, notes(i))
        Next
    End Sub

    ''' <summary>An Easy button that is not the next note the player owes.</summary>
    Function WrongButton(ByVal form As Form1) As Integer
        Dim notes = CType(Member(form, "Notes"), Integer())
        Return If(notes(Member(form, "PlayerNotesPlayed")) = 1, 2, 1)
    End Function

    ''' <summary>Every text a label shows from now on.</summary>
    Function Texts(ByVal form As Form1, ByVal label As String) As List(Of String)
        Dim shown As New List(Of String)
        Dim watched = CType(Member(form, label), Label)
        AddHandler watched.TextChanged, Sub() shown.Add(watched.Text)
        Return shown
    End Function

    ''' <summary>The lines that PlaySound wrote to standard error while action ran.</summary>
    Function SoundsDuring(ByVal action As Action) As String()
        Dim path = IO.Path.GetTempFileName()
        Dim saved = dup(2)
        Dim file = open(path, 1) ' O_WRONLY
        dup2(file, 2)
        close(file)
        Try
            action()
        Finally
            dup2(saved, 2)
            close(saved)
        End Try
        Return IO.File.ReadAllLines(path).Where(Function(line) line.StartsWith("PlaySound:")).ToArray()
    End Function

    ''' <summary>The line PlaySound writes for an embedded WAV file played whole.</summary>
    Function WholeWav(ByVal resource As String) As String
        Dim size = GetType(Form1).Assembly.GetManifestResourceStream("SmartSimon." & resource).Length
        Return "PlaySound: WAV image of " & size & " bytes, flags 0x5"
    End Function
End Module
