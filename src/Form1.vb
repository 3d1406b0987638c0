' Runs a Simon-style memory game on one form: six picture buttons light up by swapping embedded
' "on" and "off" GIFs and sound an embedded WAV, driven by mouse or number keys. A level menu item
' sets the level and a base length, then NextRound makes a random song and Simon plays a growing
' prefix of it. Press checks each note the player enters against Notes, and UnPress, on release,
' decides whether to extend the prefix, finish the round, or do nothing yet. The shared flags
' IgnoreKeys, KeyPressed, GameStarted and Turn gate input, and all pacing uses Thread.Sleep on the
' UI thread, with Refresh and DoEvents making the changes visible.
Imports System.Threading
Imports System.IO


Public Class Form1

    ' Underlying stream to read from
    Dim resourceStream1 As Stream
    ''' <summary>
    ''' Raw WAV bytes for each button, with wavDataN going to button N. SoundInit fills them once
    ''' and SoundOff plays them.
    ''' </summary>
    Dim wavData1 As Byte()
    Dim resourceStream2 As Stream
    Dim wavData2 As Byte()
    Dim resourceStream3 As Stream
    Dim wavData3 As Byte()
    Dim resourceStream4 As Stream
    Dim wavData4 As Byte()
    Dim resourceStream5 As Stream
    Dim wavData5 As Byte()
    Dim resourceStream6 As Stream
    Dim wavData6 As Byte()
    Dim resourceStream7 As Stream
    ''' <summary>
    ''' Bytes of the error sound that PlayError plays when the player misses.
    ''' </summary>
    Dim wavErr As Byte()
    ''' <summary>
    ''' Set by Press and cleared by UnPress, so one button must be released before another press is
    ''' accepted. This applies to keys and to taps.
    ''' </summary>
    Dim KeyPressed As Boolean
    ''' <summary>
    ''' Song for the current round, written by NewNotes. Its values run from 1 to curLevel + 3, so
    ''' on Easy only buttons 1 to 4 appear.
    ''' </summary>
    Dim Notes() As Integer
    ''' <summary>
    ''' Total notes in the current round's song. A menu start sets it to 5 and NextRound adds one
    ''' first, so the first round has 6 notes.
    ''' </summary>
    Dim SongLength As Integer
    ''' <summary>
    ''' Level 1, 2 or 3, which allows 4, 5 or 6 buttons. Press, SimonPress and NewNotes all read it.
    ''' </summary>
    Dim curLevel As Integer
    ''' <summary>
    ''' Number of leading song notes Simon plays and the player must repeat. It starts at 1 and
    ''' grows by one each time the player matches it.
    ''' </summary>
    Dim curNoteIndex As Integer
    ''' <summary>
    ''' Values for Turn.
    ''' </summary>
    Const Simon = 1
    Const Player = 2
    ''' <summary>
    ''' Holds Simon or Player. Player input is acted on only while it is Player.
    ''' </summary>
    Dim Turn As Integer
    ''' <summary>
    ''' Count of correct notes in the current attempt. It is also the index in Notes of the next
    ''' expected note. Press raises it and Simon's replays reset it to 0.
    ''' </summary>
    Dim PlayerNotesPlayed As Integer
    ''' <summary>
    ''' Either 75 or 55, chosen by GraphicsInit. It is also part of every button image resource
    ''' name.
    ''' </summary>
    Dim btnSize As Integer
    ''' <summary>
    ''' Offsets that centre the board in the client area, set by GraphicsInit.
    ''' </summary>
    Dim offsetX As Integer
    Dim offsetY As Integer
    ''' <summary>
    ''' True only while a game runs. When it is false, the buttons still light and sound but nothing
    ''' is scored.
    ''' </summary>
    Dim GameStarted As Boolean
    ''' <summary>
    ''' While true, Press ignores all input and UnPress only turns the button off. It is set during
    ''' Simon's playback, the animations and the error display.
    ''' </summary>
    Dim IgnoreKeys As Boolean
    ''' <summary>
    ''' Reset to 1 each round and raised by one on each miss. The fourth value ends the game, so the
    ''' third miss in a round is fatal.
    ''' </summary>
    Dim Tries As Integer

    Public Sub New()
        MyBase.New()

        'Required by the Windows Form Designer
        InitializeComponent()

        'Add any initialization after the InitializeComponent() call

    End Sub

    ''' <summary>
    ''' Loads the seven embedded WAVs. It returns at the first missing resource, before any bytes
    ''' are read, so all the arrays then stay Nothing.
    ''' </summary>
    Private Sub SoundInit()
        resourceStream1 = System.Reflection.Assembly.GetExecutingAssembly().GetManifestResourceStream("SmartSimon.sound1.wav")
        If resourceStream1 Is Nothing Then Return
        resourceStream2 = System.Reflection.Assembly.GetExecutingAssembly().GetManifestResourceStream("SmartSimon.sound2.wav")
        If resourceStream2 Is Nothing Then Return
        resourceStream3 = System.Reflection.Assembly.GetExecutingAssembly().GetManifestResourceStream("SmartSimon.sound3.wav")
        If resourceStream3 Is Nothing Then Return
        resourceStream4 = System.Reflection.Assembly.GetExecutingAssembly().GetManifestResourceStream("SmartSimon.sound4.wav")
        If resourceStream4 Is Nothing Then Return
        resourceStream5 = System.Reflection.Assembly.GetExecutingAssembly().GetManifestResourceStream("SmartSimon.sound5.wav")
        If resourceStream5 Is Nothing Then Return
        resourceStream6 = System.Reflection.Assembly.GetExecutingAssembly().GetManifestResourceStream("SmartSimon.sound6.wav")
        If resourceStream6 Is Nothing Then Return
        resourceStream7 = System.Reflection.Assembly.GetExecutingAssembly().GetManifestResourceStream("SmartSimon.err.wav")
        If resourceStream7 Is Nothing Then Return
        ' ReDim takes an upper bound, so each array holds Length + 1 bytes, and Read fills the
        ' first Length of them.
        ReDim wavData1(resourceStream1.Length)
        resourceStream1.Read(wavData1, 0, resourceStream1.Length)
        ReDim wavData2(resourceStream2.Length)
        resourceStream2.Read(wavData2, 0, resourceStream2.Length)
        ReDim wavData3(resourceStream3.Length)
        resourceStream3.Read(wavData3, 0, resourceStream3.Length)
        ReDim wavData4(resourceStream4.Length)
        resourceStream4.Read(wavData4, 0, resourceStream4.Length)
        ReDim wavData5(resourceStream5.Length)
        resourceStream5.Read(wavData5, 0, resourceStream5.Length)
        ReDim wavData6(resourceStream6.Length)
        resourceStream6.Read(wavData6, 0, resourceStream6.Length)
        ReDim wavErr(resourceStream7.Length)
        resourceStream7.Read(wavErr, 0, resourceStream7.Length)

    End Sub

    ' The main entry point for the application.
    <STAThread()> _
    Public Shared Sub Main()
        Application.Run(New Form1)
    End Sub

    ''' <summary>
    ''' The mouse handlers pass fixed button numbers to Press and UnPress: blue 1, red 2, yellow 3,
    ''' green 4, orange 5 and purple 6.
    ''' </summary>
    Private Sub picBlue_MouseDown(ByVal sender As Object, ByVal e As System.Windows.Forms.MouseEventArgs) Handles picBlue.MouseDown
        Press(1)
    End Sub

    Private Sub picBlue_MouseUp(ByVal sender As Object, ByVal e As System.Windows.Forms.MouseEventArgs) Handles picBlue.MouseUp
        UnPress(1)
    End Sub

    ''' <summary>
    ''' Exits the application, but asks for confirmation first if a game is in progress. Cancel
    ''' keeps the game going.
    ''' </summary>
    Private Sub MenuItem1_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles MenuItem1.Click

        If GameStarted Then
            Dim response As MsgBoxResult = MsgBox("Current game in progress. Press OK to abandon game.", _
                                                  MsgBoxStyle.OkCancel Or MsgBoxStyle.Question, "Smart Simon")
            If response = MsgBoxResult.Cancel Then Exit Sub
        End If

            Application.Exit()

    End Sub

    Private Sub picRed_MouseDown(ByVal sender As Object, ByVal e As System.Windows.Forms.MouseEventArgs) Handles picRed.MouseDown
        Press(2)
    End Sub

    Private Sub picRed_MouseUp(ByVal sender As Object, ByVal e As System.Windows.Forms.MouseEventArgs) Handles picRed.MouseUp
        UnPress(2)
    End Sub

    Private Sub PicYellow_MouseDown(ByVal sender As Object, ByVal e As System.Windows.Forms.MouseEventArgs) Handles PicYellow.MouseDown
        Press(3)
    End Sub

    Private Sub PicYellow_MouseUp(ByVal sender As Object, ByVal e As System.Windows.Forms.MouseEventArgs) Handles PicYellow.MouseUp
        UnPress(3)
    End Sub

    Private Sub PicGreen_MouseDown(ByVal sender As Object, ByVal e As System.Windows.Forms.MouseEventArgs) Handles PicGreen.MouseDown
        Press(4)
    End Sub

    Private Sub PicGreen_MouseUp(ByVal sender As Object, ByVal e As System.Windows.Forms.MouseEventArgs) Handles PicGreen.MouseUp
        UnPress(4)
    End Sub

    Private Sub PicOrange_MouseDown(ByVal sender As Object, ByVal e As System.Windows.Forms.MouseEventArgs) Handles PicOrange.MouseDown
        Press(5)
    End Sub

    Private Sub PicOrange_MouseUp(ByVal sender As Object, ByVal e As System.Windows.Forms.MouseEventArgs) Handles PicOrange.MouseUp
        UnPress(5)
    End Sub

    Private Sub picPurple_MouseDown(ByVal sender As Object, ByVal e As System.Windows.Forms.MouseEventArgs) Handles picPurple.MouseDown
        Press(6)
    End Sub

    Private Sub picPurple_MouseUp(ByVal sender As Object, ByVal e As System.Windows.Forms.MouseEventArgs) Handles picPurple.MouseUp
        UnPress(6)
    End Sub

    ''' <summary>
    ''' All button and error sounds go through here, passing the preloaded bytes to
    ''' Sound.PlayWavResource.
    ''' </summary>
    Private Sub SoundOff(ByVal wavData As Byte())
        Sound.PlayWavResource(wavData)
    End Sub

    ''' <summary>
    ''' Picks one of two layouts by client height: a 225-pixel board of 75-pixel buttons, or a
    ''' 167-pixel board of 55-pixel buttons. It then sizes the labels and loads the "off" images for
    ''' that size.
    ''' </summary>
    Private Sub GraphicsInit()
        If Me.ClientSize.Height >= 225 Then
            picBlue.Size = New Size(75, 75)
            btnSize = 75
            ' The "/" division yields a Double that is rounded to Integer. For example, width 240
            ' gives (240 - 225) / 2 = 7.5, which rounds to 8.
            offsetX = (Me.ClientSize.Width - 225) / 2
            offsetY = (Me.ClientSize.Height - 225) / 2
            ' Red and green sit in the top row, orange and purple in the middle row at the edges,
            ' and blue and yellow in the bottom row.
            picBlue.Location = New Point(33 + offsetX, 150 + offsetY)
            picRed.Location = New Point(33 + offsetX, 0 + offsetY)
            PicYellow.Location = New Point(117 + offsetX, 150 + offsetY)
            PicGreen.Location = New Point(117 + offsetX, 0 + offsetY)
            PicOrange.Location = New Point(0 + offsetX, 75 + offsetY)
            picPurple.Location = New Point(150 + offsetX, 75 + offsetY)
            Label1.Font = New Font("Nina", 14.25, FontStyle.Bold)
            Label1.Size = New Size(73, 32)
            Label2.Font = New Font("Nina", 9.75, FontStyle.Bold)
            Label2.Size = New Size(70, 14)
            Label3.Font = New Font("Nina", 9.75, FontStyle.Bold)
            Label3.Size = New Size(70, 14)
            ' Label2 is placed one pixel above the bottom row, and Label3 at the top of the middle
            ' row. Both are centred horizontally.
            Label2.Location = New Point((Me.ClientSize.Width - Label2.Width) / 2, 150 + offsetY - Label2.Height - 1)
            Label3.Location = New Point((Me.ClientSize.Width - Label3.Width) / 2, 75 + offsetY)
        Else
            picBlue.Size = New Size(55, 55)
            btnSize = 55
            offsetX = (Me.ClientSize.Width - 167) / 2
            offsetY = (Me.ClientSize.Height - 167) / 2
            picBlue.Location = New Point(25 + offsetX, 112 + offsetY)
            picRed.Location = New Point(25 + offsetX, 0 + offsetY)
            PicYellow.Location = New Point(89 + offsetX, 112 + offsetY)
            PicGreen.Location = New Point(89 + offsetX, 0 + offsetY)
            PicOrange.Location = New Point(0 + offsetX, 56 + offsetY)
            picPurple.Location = New Point(112 + offsetX, 56 + offsetY)
            Label1.Font = New Font("Nina", 11.25, FontStyle.Bold)
            Label1.Size = New Size(55, 18)
            Label2.Font = New Font("Nina", 8.25, FontStyle.Bold)
            Label2.Size = New Size(55, 12)
            Label3.Font = New Font("Nina", 8.25, FontStyle.Bold)
            Label3.Size = New Size(55, 12)
            Label2.Location = New Point((Me.ClientSize.Width - Label2.Width) / 2, 112 + offsetY - Label2.Height - 1)
            Label3.Location = New Point((Me.ClientSize.Width - Label3.Width) / 2, 55 + offsetY)
        End If
        ' Only picBlue is sized in the branches above, so the other five buttons copy its size
        ' here.
        picRed.Size = picBlue.Size
        PicYellow.Size = picBlue.Size
        PicGreen.Size = picBlue.Size
        PicOrange.Size = picBlue.Size
        picPurple.Size = picBlue.Size
        ' Image names combine colour, state and btnSize, giving for example
        ' "SmartSimon.blue_off_75.gif". Each colour therefore needs on and off images in both
        ' sizes.
        picBlue.Image = New Bitmap(System.Reflection.Assembly.GetExecutingAssembly().GetManifestResourceStream("SmartSimon.blue_off_" & btnSize & ".gif"))
        picRed.Image = New Bitmap(System.Reflection.Assembly.GetExecutingAssembly().GetManifestResourceStream("SmartSimon.red_off_" & btnSize & ".gif"))
        PicYellow.Image = New Bitmap(System.Reflection.Assembly.GetExecutingAssembly().GetManifestResourceStream("SmartSimon.yellow_off_" & btnSize & ".gif"))
        PicGreen.Image = New Bitmap(System.Reflection.Assembly.GetExecutingAssembly().GetManifestResourceStream("SmartSimon.green_off_" & btnSize & ".gif"))
        PicOrange.Image = New Bitmap(System.Reflection.Assembly.GetExecutingAssembly().GetManifestResourceStream("SmartSimon.orange_off_" & btnSize & ".gif"))
        picPurple.Image = New Bitmap(System.Reflection.Assembly.GetExecutingAssembly().GetManifestResourceStream("SmartSimon.purple_off_" & btnSize & ".gif"))
        ' Both cover pictures are centred, then raised by one pixel. Only the one matching the
        ' layout is made visible later.
        picCoverLarge.Location = New Point((Me.ClientSize.Width - picCoverLarge.Width) / 2, -1 + (Me.ClientSize.Height - picCoverLarge.Height) / 2)
        picCoverSmall.Location = New Point((Me.ClientSize.Width - picCoverSmall.Width) / 2, -1 + (Me.ClientSize.Height - picCoverSmall.Height) / 2)
        Label1.Location = New Point((Me.ClientSize.Width - Label1.Width) / 2, (Me.ClientSize.Height - Label1.Height) / 2)
        Label1.Text = ""
        Label2.Text = ""
        Label3.Text = ""
        Label1.Visible = True
        Label2.Visible = True
        Label3.Visible = True
    End Sub

    ''' <summary>
    ''' Order matters here. SoundInit and GraphicsInit must run before ReadyAnim, because the
    ''' animation uses the WAV bytes and btnSize. IgnoreKeys stays set after loading until MenuItem8
    ''' clears it.
    ''' </summary>
    Private Sub Form1_Load(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles MyBase.Load
        Me.Refresh()
        Menu = MainMenu2
        IgnoreKeys = True
        SoundInit()
        GraphicsInit()
        GameStarted = False

        'Fix intermittent problem that user's key pressed detect fails.
        KeyPressed = False

        Me.Refresh()
        ' Gives the form half a second on screen before the intro lap plays.
        Thread.Sleep(500)
        ReadyAnim(50, True)
        ' Uses the same height test as GraphicsInit, so the cover shown matches the button layout.
        If Me.ClientSize.Height >= 225 Then
            picCoverLarge.Visible = True
            Me.Refresh()
        Else
            picCoverSmall.Visible = True
            Me.Refresh()
        End If

    End Sub

    ''' <summary>
    ''' Flashes all six buttons with the error sound for one second. It clears GameStarted, which
    ''' Press sets again if the game continues. KeyPressed is left set, and the next UnPress clears
    ''' it.
    ''' </summary>
    Private Sub PlayError()
        IgnoreKeys = True
        KeyPressed = True
        GameStarted = False
        ' Tries has already been raised by Press, so its values 2, 3 and 4 show one, two or three
        ' X marks.
        Select Case Tries
            Case 2
                Label1.Text = "X"
            Case 3
                Label1.Text = "X X"
            Case 4
                Label1.Text = "X X X"
        End Select
        picBlue.Image = New Bitmap(System.Reflection.Assembly.GetExecutingAssembly().GetManifestResourceStream("SmartSimon.blue_on_" & btnSize & ".gif"))
        picRed.Image = New Bitmap(System.Reflection.Assembly.GetExecutingAssembly().GetManifestResourceStream("SmartSimon.red_on_" & btnSize & ".gif"))
        PicYellow.Image = New Bitmap(System.Reflection.Assembly.GetExecutingAssembly().GetManifestResourceStream("SmartSimon.yellow_on_" & btnSize & ".gif"))
        PicGreen.Image = New Bitmap(System.Reflection.Assembly.GetExecutingAssembly().GetManifestResourceStream("SmartSimon.green_on_" & btnSize & ".gif"))
        PicOrange.Image = New Bitmap(System.Reflection.Assembly.GetExecutingAssembly().GetManifestResourceStream("SmartSimon.orange_on_" & btnSize & ".gif"))
        picPurple.Image = New Bitmap(System.Reflection.Assembly.GetExecutingAssembly().GetManifestResourceStream("SmartSimon.purple_on_" & btnSize & ".gif"))
        Me.Refresh()
        SoundOff(wavErr)
        Thread.Sleep(1000)
        picBlue.Image = New Bitmap(System.Reflection.Assembly.GetExecutingAssembly().GetManifestResourceStream("SmartSimon.blue_off_" & btnSize & ".gif"))
        picRed.Image = New Bitmap(System.Reflection.Assembly.GetExecutingAssembly().GetManifestResourceStream("SmartSimon.red_off_" & btnSize & ".gif"))
        PicYellow.Image = New Bitmap(System.Reflection.Assembly.GetExecutingAssembly().GetManifestResourceStream("SmartSimon.yellow_off_" & btnSize & ".gif"))
        PicGreen.Image = New Bitmap(System.Reflection.Assembly.GetExecutingAssembly().GetManifestResourceStream("SmartSimon.green_off_" & btnSize & ".gif"))
        PicOrange.Image = New Bitmap(System.Reflection.Assembly.GetExecutingAssembly().GetManifestResourceStream("SmartSimon.orange_off_" & btnSize & ".gif"))
        picPurple.Image = New Bitmap(System.Reflection.Assembly.GetExecutingAssembly().GetManifestResourceStream("SmartSimon.purple_off_" & btnSize & ".gif"))
        Me.Refresh()
        Application.DoEvents()
        IgnoreKeys = False
    End Sub

    ''' <summary>
    ''' Turns the button off and clears KeyPressed. Then, only on the player's turn in a running
    ''' game, it checks progress, since Press has already counted the note.
    ''' </summary>
    Private Sub UnPress(ByVal btn As Integer)
        ' A short pause so that even a quick tap shows the lit image.
        Thread.Sleep(50)
        Select Case btn
            Case 1
                picBlue.Image = New Bitmap(System.Reflection.Assembly.GetExecutingAssembly().GetManifestResourceStream("SmartSimon.blue_off_" & btnSize & ".gif"))
                picBlue.Refresh()
            Case 2
                picRed.Image = New Bitmap(System.Reflection.Assembly.GetExecutingAssembly().GetManifestResourceStream("SmartSimon.red_off_" & btnSize & ".gif"))
                picRed.Refresh()
            Case 3
                PicYellow.Image = New Bitmap(System.Reflection.Assembly.GetExecutingAssembly().GetManifestResourceStream("SmartSimon.yellow_off_" & btnSize & ".gif"))
                PicYellow.Refresh()
            Case 4
                PicGreen.Image = New Bitmap(System.Reflection.Assembly.GetExecutingAssembly().GetManifestResourceStream("SmartSimon.green_off_" & btnSize & ".gif"))
                PicGreen.Refresh()
            Case 5
                PicOrange.Image = New Bitmap(System.Reflection.Assembly.GetExecutingAssembly().GetManifestResourceStream("SmartSimon.orange_off_" & btnSize & ".gif"))
                PicOrange.Refresh()
            Case 6
                picPurple.Image = New Bitmap(System.Reflection.Assembly.GetExecutingAssembly().GetManifestResourceStream("SmartSimon.purple_off_" & btnSize & ".gif"))
                picPurple.Refresh()
        End Select
        ' KeyPressed is cleared before the early exits, so Simon's own playback, which also calls
        ' UnPress, leaves it cleared.
        KeyPressed = False
        If IgnoreKeys Then Exit Sub
        If GameStarted = False Then Exit Sub
        If Turn = Simon Then Exit Sub

        ' Checks the whole song first, then the current prefix. If the player is still part way
        ' through the prefix, neither test holds and nothing happens until the next release.
        If PlayerNotesPlayed = SongLength Then
            'Player survived
            IgnoreKeys = True
            Label1.Text = "Good!"
            Label1.Refresh()
            Thread.Sleep(1000)
            Label1.Text = "Next..."
            Label1.Refresh()
            Thread.Sleep(1000)
            Application.DoEvents()
            IgnoreKeys = False
            NextRound()
        ElseIf PlayerNotesPlayed = curNoteIndex Then
            'Player survived
            IgnoreKeys = True
            ' The prefix has been matched, so it grows by one and Simon replays it. For example,
            ' with SongLength 6 and curNoteIndex 3, three correct notes make curNoteIndex 4, and
            ' notes 0 to 3 are played.
            curNoteIndex = curNoteIndex + 1
            Turn = Simon
            Label1.Text = "Simon"
            Label1.Refresh()
            Thread.Sleep(500)
            ' When the prefix reaches the full song, it is played at 100 ms per note instead of
            ' 200.
            If curNoteIndex = SongLength Then
                PlayNotes(curNoteIndex, 100)
            Else
                PlayNotes(curNoteIndex, 200)
            End If
            PlayerNotesPlayed = 0
            Label1.Text = "You"
            Label1.Refresh()
            Turn = Player
            Application.DoEvents()
            IgnoreKeys = False
        End If
    End Sub

    ''' <summary>
    ''' Handles a button press from either the mouse or the keys. Gates are checked in order:
    ''' IgnoreKeys, KeyPressed, level range, Turn, then correctness. A wrong note runs the error
    ''' path and the button is not lit.
    ''' </summary>
    Private Sub Press(ByVal btn As Integer)

        If IgnoreKeys Then Exit Sub

        If KeyPressed Then Exit Sub
        ' KeyPressed is set before the level check, so an out-of-range button still blocks other
        ' presses until it is released.
        KeyPressed = True

        If GameStarted Then
            ' Easy accepts buttons 1 to 4 and Medium accepts 1 to 5. Level 3 has no case, so all
            ' six are accepted.
            Select Case curLevel
                Case 1
                    If btn > 4 Then Exit Sub
                Case 2
                    If btn > 5 Then Exit Sub
            End Select
            If Turn = Simon Then Exit Sub

            ' Compares the button with the next expected note. For example, after two correct
            ' notes, the button must equal Notes(2).
            If btn <> Notes(PlayerNotesPlayed) Then
                Tries = Tries + 1
                PlayError()

                ' Tries starts at 1 each round, so this is true on the third miss.
                If Tries > 3 Then
                    'Game Over
                    Label1.Text = "Over..."
                    Label1.Refresh()
                    Label2.Text = "(" & SongLength & " notes)"
                    Label2.Refresh()
                    Select Case curLevel
                        Case 1
                            Label3.Text = "EASY"
                        Case 2
                            Label3.Text = "MEDIUM"
                        Case 3
                            Label3.Text = "HARD"
                    End Select
                    Label3.Refresh()
                    IgnoreKeys = True
                    Application.DoEvents()
                    Thread.Sleep(500)
                    ' Plays the whole song quickly so the player hears what was expected.
                    ' IgnoreKeys keeps the UnPress calls in PlayNotes from scoring.
                    PlayNotes(SongLength, 100)
                    Thread.Sleep(1000)
                    Application.DoEvents()
                    IgnoreKeys = False

                    GameStarted = False
                    Label1.Text = ""
                    Label2.Text = ""
                    Label3.Text = ""
                    Exit Sub
                Else
                    'Player made mistake
                    GameStarted = True
                    IgnoreKeys = True
                    Label1.Text = "Again"
                    Label1.Refresh()
                    Thread.Sleep(1000)
                    Turn = Simon
                    Label1.Text = "Simon"
                    Label1.Refresh()
                    Thread.Sleep(500)
                    If curNoteIndex = SongLength Then
                        PlayNotes(curNoteIndex, 100)
                    Else
                        PlayNotes(curNoteIndex, 200)
                    End If
                    PlayerNotesPlayed = 0
                    Label1.Text = "You"
                    Label1.Refresh()
                    Turn = Player
                    Application.DoEvents()
                    IgnoreKeys = False
                    Exit Sub
                End If
            End If
        End If

        ' Reached for a correct note during a game, or for any press outside a game, which lights
        ' and sounds the button freely.
        Select Case btn

            Case 1
                picBlue.Image = New Bitmap(System.Reflection.Assembly.GetExecutingAssembly().GetManifestResourceStream("SmartSimon.blue_on_" & btnSize & ".gif"))
                picBlue.Refresh()
                SoundOff(wavData1)
            Case 2
                picRed.Image = New Bitmap(System.Reflection.Assembly.GetExecutingAssembly().GetManifestResourceStream("SmartSimon.red_on_" & btnSize & ".gif"))
                picRed.Refresh()
                SoundOff(wavData2)
            Case 3
                PicYellow.Image = New Bitmap(System.Reflection.Assembly.GetExecutingAssembly().GetManifestResourceStream("SmartSimon.yellow_on_" & btnSize & ".gif"))
                PicYellow.Refresh()
                SoundOff(wavData3)

            Case 4
                PicGreen.Image = New Bitmap(System.Reflection.Assembly.GetExecutingAssembly().GetManifestResourceStream("SmartSimon.green_on_" & btnSize & ".gif"))
                PicGreen.Refresh()
                SoundOff(wavData4)

            Case 5
                PicOrange.Image = New Bitmap(System.Reflection.Assembly.GetExecutingAssembly().GetManifestResourceStream("SmartSimon.orange_on_" & btnSize & ".gif"))
                PicOrange.Refresh()
                SoundOff(wavData5)

            Case 6
                picPurple.Image = New Bitmap(System.Reflection.Assembly.GetExecutingAssembly().GetManifestResourceStream("SmartSimon.purple_on_" & btnSize & ".gif"))
                picPurple.Refresh()
                SoundOff(wavData6)
        End Select
        ' Counts the note here, at press time, so the UnPress on release sees the updated total.
        If GameStarted Then
            PlayerNotesPlayed = PlayerNotesPlayed + 1
            Exit Sub
        End If
    End Sub

    ''' <summary>
    ''' Uses the same key-to-button mapping as Form1_KeyDown, so releasing a key turns off the
    ''' button that key lit.
    ''' </summary>
    Private Sub Form1_KeyUp(ByVal sender As Object, ByVal e As System.Windows.Forms.KeyEventArgs) Handles MyBase.KeyUp
        Select Case e.KeyValue
            Case Keys.D1
                UnPress(2)
            Case Keys.D3
                UnPress(4)
            Case Keys.D4
                UnPress(5)
            Case Keys.D6
                UnPress(6)
            Case Keys.D7
                UnPress(1)
            Case Keys.D9
                UnPress(3)

        End Select
    End Sub

    ''' <summary>
    ''' The top-row digit keys map onto the same button numbers the mouse handlers use. For example,
    ''' 7 gives 1 (blue) and 3 gives 4 (green).
    ''' </summary>
    Private Sub Form1_KeyDown(ByVal sender As Object, ByVal e As System.Windows.Forms.KeyEventArgs) Handles MyBase.KeyDown
        ' The keypad mirrors the screen: 1 and 3 top, 4 and 6 middle, 7 and 9 bottom.
        Select Case e.KeyValue
            Case Keys.D1
                Press(2)
            Case Keys.D3
                Press(4)
            Case Keys.D4
                Press(5)
            Case Keys.D6
                Press(6)
            Case Keys.D7
                Press(1)
            Case Keys.D9
                Press(3)
        End Select
    End Sub

    ''' <summary>
    ''' Randomize seeds Rnd from the system timer, so each round gets a fresh song. ReDim with upper
    ''' bound len creates len + 1 slots, of which indices 0 to len - 1 are filled.
    ''' </summary>
    Private Sub NewNotes(ByVal len As Integer)
        Dim I As Integer
        ReDim Notes(len)
        Randomize()
        For I = 0 To len - 1
            ' Rnd is in [0, 1), so on Easy Int gives 0 to 3 and the note is 1 to 4, each equally
            ' likely. For example, Rnd 0.9 gives Int(3.6) + 1 = 4.
            Notes(I) = Int(Rnd() * (curLevel + 3)) + 1
        Next
    End Sub

    ''' <summary>
    ''' Lights a button for Simon's playback and animations, without any of Press's checks. Buttons
    ''' 5 and 6 stay dark below the level that enables them, which is why ReadyAnim raises curLevel
    ''' first.
    ''' </summary>
    Private Sub SimonPress(ByVal i As Integer, ByVal snd As Boolean)
        Select Case i

            Case 1
                picBlue.Image = New Bitmap(System.Reflection.Assembly.GetExecutingAssembly().GetManifestResourceStream("SmartSimon.blue_on_" & btnSize & ".gif"))
                picBlue.Refresh()
                If snd Then SoundOff(wavData1)
            Case 2
                picRed.Image = New Bitmap(System.Reflection.Assembly.GetExecutingAssembly().GetManifestResourceStream("SmartSimon.red_on_" & btnSize & ".gif"))
                picRed.Refresh()
                If snd Then SoundOff(wavData2)
            Case 3
                PicYellow.Image = New Bitmap(System.Reflection.Assembly.GetExecutingAssembly().GetManifestResourceStream("SmartSimon.yellow_on_" & btnSize & ".gif"))
                PicYellow.Refresh()
                If snd Then SoundOff(wavData3)

            Case 4
                PicGreen.Image = New Bitmap(System.Reflection.Assembly.GetExecutingAssembly().GetManifestResourceStream("SmartSimon.green_on_" & btnSize & ".gif"))
                PicGreen.Refresh()
                If snd Then SoundOff(wavData4)

            Case 5
                If curLevel >= 2 Then
                    PicOrange.Image = New Bitmap(System.Reflection.Assembly.GetExecutingAssembly().GetManifestResourceStream("SmartSimon.orange_on_" & btnSize & ".gif"))
                    PicOrange.Refresh()
                    If snd Then SoundOff(wavData5)
                Else
                    Exit Sub
                End If
            Case 6
                If curLevel = 3 Then
                    picPurple.Image = New Bitmap(System.Reflection.Assembly.GetExecutingAssembly().GetManifestResourceStream("SmartSimon.purple_on_" & btnSize & ".gif"))
                    picPurple.Refresh()
                    If snd Then SoundOff(wavData6)
                Else
                    Exit Sub
                End If
        End Select
    End Sub

    ''' <summary>
    ''' Plays the first index notes of the song. For example, index 3 and ms 200 give 200 ms lit, 50
    ''' ms in UnPress, then 100 ms gap per note, about 1.05 s in all. Every caller has IgnoreKeys
    ''' set, so UnPress here only turns buttons off.
    ''' </summary>
    Private Sub PlayNotes(ByVal index As Integer, ByVal ms As Integer)
        Me.Refresh()
        Dim I As Integer
        For I = 0 To index - 1 Step 1
            SimonPress(Notes(I), True)
            Thread.Sleep(ms)
            UnPress(Notes(I))
            ' Half of ms, rounded to Integer. For example, 200 gives 100 and 50 gives 25.
            Thread.Sleep(ms / 2)
        Next
    End Sub

    ''' <summary>
    ''' Lights each button once in a lap around the board, from yellow up through purple and green,
    ''' across to red, then down through orange to blue. It leaves IgnoreKeys set, and callers clear
    ''' it later.
    ''' </summary>
    Private Sub ReadyAnim(ByVal len As Integer, ByVal snd As Boolean)
        Dim tempLevel As Integer
        tempLevel = curLevel
        ' Raises the level so that SimonPress lights buttons 5 and 6, then restores the saved
        ' level at the end.
        curLevel = 3
        IgnoreKeys = True

        SimonPress(3, snd)
        Thread.Sleep(len)
        UnPress(3)
        Thread.Sleep(len / 2)
        SimonPress(6, snd)
        Thread.Sleep(len)
        UnPress(6)
        Thread.Sleep(len / 2)
        SimonPress(4, snd)
        Thread.Sleep(len)
        UnPress(4)
        Thread.Sleep(len / 2)
        SimonPress(2, snd)
        Thread.Sleep(len)
        UnPress(2)
        Thread.Sleep(len / 2)
        SimonPress(5, snd)
        Thread.Sleep(len)
        UnPress(5)
        Thread.Sleep(len / 2)
        SimonPress(1, snd)
        Thread.Sleep(len)
        UnPress(1)
        Thread.Sleep(len / 2)

        Application.DoEvents()
        curLevel = tempLevel

    End Sub

    ''' <summary>
    ''' Starts a round: one more note, a fresh random song, three silent warning laps, then Simon
    ''' plays only the first note. Each later step is driven by UnPress.
    ''' </summary>
    Private Sub NextRound()
        Me.Refresh()
        Application.DoEvents()
        ' The miss count resets every round, so each round allows two misses before the third ends
        ' the game.
        Tries = 1
        SongLength = SongLength + 1
        Label2.Text = "(" & SongLength & " notes)"
        Label2.Refresh()
        Select Case curLevel
            Case 1
                Label3.Text = "EASY"
            Case 2
                Label3.Text = "MEDIUM"
            Case 3
                Label3.Text = "HARD"
        End Select
        Label3.Refresh()
        NewNotes(SongLength)

        'Warn player new song is coming
        ReadyAnim(50, False)
        ReadyAnim(50, False)
        ReadyAnim(50, False)

        ' The first prefix is one note long. For example, a new Easy game gives SongLength 6 and
        ' Simon plays only Notes(0).
        curNoteIndex = 1
        Turn = Simon

        Label2.Text = ""
        Label2.Refresh()
        Label3.Text = ""
        Label3.Refresh()

        Label1.Text = "Simon"
        Label1.Refresh()
        Thread.Sleep(1000)
        PlayNotes(curNoteIndex, 200)
        Application.DoEvents()

        PlayerNotesPlayed = 0

        Label1.Text = "You"
        Label1.Refresh()
        Turn = Player
        IgnoreKeys = False
    End Sub

    ''' <summary>
    ''' Starts an Easy game after confirming abandonment of any running one. SongLength 5 becomes 6
    ''' in NextRound, which also overwrites Label3 with "EASY".
    ''' </summary>
    Private Sub MenuItem2_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles MenuItem2.Click

        If GameStarted Then
            Dim response As MsgBoxResult = MsgBox("Current game in progress. Press OK to start a new game.", _
                                                  MsgBoxStyle.OkCancel Or MsgBoxStyle.Question, "Smart Simon")
            If response = MsgBoxResult.Cancel Then Exit Sub
        End If

        GameStarted = True
        curLevel = 1
        SongLength = 5
        Label1.Text = "Ready"
        Label1.Refresh()
        Label2.Text = ""
        Label3.Text = "Easy"
        NextRound()
    End Sub

    ''' <summary>
    ''' Same as the Easy start, but with level 2, so orange joins the playable buttons.
    ''' </summary>
    Private Sub MenuItem4_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles MenuItem4.Click

        If GameStarted Then
            Dim response As MsgBoxResult = MsgBox("Current game in progress. Press OK to start a new game.", _
                                                  MsgBoxStyle.OkCancel Or MsgBoxStyle.Question, "Smart Simon")
            If response = MsgBoxResult.Cancel Then Exit Sub
        End If

        GameStarted = True
        curLevel = 2
        SongLength = 5
        Label1.Text = "Ready"
        Label1.Refresh()
        Label2.Text = ""
        Label3.Text = "Medium"
        NextRound()
    End Sub

    ''' <summary>
    ''' Same as the Easy start, but with level 3, so all six buttons are used.
    ''' </summary>
    Private Sub MenuItem6_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles MenuItem6.Click

        If GameStarted Then
            Dim response As MsgBoxResult = MsgBox("Current game in progress. Press OK to start a new game.", _
                                                  MsgBoxStyle.OkCancel Or MsgBoxStyle.Question, "Smart Simon")
            If response = MsgBoxResult.Cancel Then Exit Sub
        End If

        GameStarted = True
        curLevel = 3
        SongLength = 5
        Label1.Text = "Ready"
        Label1.Refresh()
        Label2.Text = ""
        Label3.Text = "Hard"
        NextRound()
    End Sub

    ''' <summary>
    ''' Replays the intro lap with sound, puts back the cover that matches the layout, and switches
    ''' back to MainMenu2.
    ''' </summary>
    Private Sub MenuItem7_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles MenuItem7.Click
        IgnoreKeys = True
        Me.Refresh()
        Thread.Sleep(500)
        ReadyAnim(50, True)
        IgnoreKeys = False
        Thread.Sleep(500)
        If Me.ClientSize.Height >= 225 Then
            picCoverLarge.Visible = True
            Me.Refresh()
        Else
            picCoverSmall.Visible = True
            Me.Refresh()
        End If
        Menu = MainMenu2
    End Sub

    ''' <summary>
    ''' Shows the About text with the key-to-colour mapping. Label1 is saved before and restored
    ''' after the modal box.
    ''' </summary>
    Private Sub MenuItem9_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles MenuItem9.Click
        Dim label1Text As String
        Dim s As String
        label1Text = Label1.Text
        s = s & "Smart Simon v1.0" & vbCrLf
        s = s & "by Jordan Vale" & vbCrLf
        s = s & "jordanvale.example" & vbCrLf & vbCrLf
        s = s & "Tap screen or use keys:" & vbCrLf
        s = s & "[1]= Red" & vbCrLf
        s = s & "[4]= Orange" & vbCrLf
        s = s & "[7]= Blue" & vbCrLf
        s = s & "[3]= Green" & vbCrLf
        s = s & "[6]= Violet" & vbCrLf
        s = s & "[9]= Yellow"
        MsgBox(s, MsgBoxStyle.Information, "About")
        Label1.Text = label1Text
    End Sub

    ''' <summary>
    ''' Hides whichever cover is showing, switches to MainMenu1, and clears IgnoreKeys so the
    ''' buttons respond in free play until a game starts.
    ''' </summary>
    Private Sub MenuItem8_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles MenuItem8.Click
        IgnoreKeys = False
        Menu = MainMenu1
        If picCoverLarge.Visible Then picCoverLarge.Visible = False
        If picCoverSmall.Visible Then picCoverSmall.Visible = False
        IgnoreKeys = False
    End Sub
End Class
