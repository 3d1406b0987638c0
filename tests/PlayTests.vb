''' <summary>
''' One test for each thing the game does as it is played. Help, the question during a game and Exit
''' stop on a box or end the process, and are tried by hand.
''' </summary>
Public Class PlayTests

    ''' <summary>
    ''' Start runs inside SoundsDuring, so every tone Form1 plays while it is built and shown is
    ''' captured, in the order it was played.
    ''' </summary>
    <Fact>
    Sub Start_SweepsWithTonesThenShowsTheCoverAndOkHelp()
        ' The form is declared outside the lambda so that the lambda can assign it and the Using
        ' block can dispose of it afterwards.
        Dim form As Form1 = Nothing
        Dim sounds = SoundsDuring(Sub() form = Start())
        Using form
            ' WholeWav builds each expected line from the byte length of the embedded resource, so
            ' this checks that the sweep plays 3, 6, 4, 2, 5, 1 and that each file is played
            ' whole.
            Assert.Equal({3, 6, 4, 2, 5, 1}.Select(Function(n) WholeWav("sound" & n & ".wav")), sounds)
            Assert.Equal("Smart Simon", form.Text)
            Assert.True(CType(Member(form, "picCoverLarge"), PictureBox).Visible)
            Assert.Equal({"OK", "Help"}, ItemTexts(form.Menu.MenuItems))
            Assert.Empty(LitButtons(form))
        End Using
    End Sub

    ''' <summary>
    ''' The client height alone decides the layout: a height of 200 gives 55-pixel buttons and the
    ''' small cover, and 268 gives 75-pixel buttons and the large cover.
    ''' </summary>
    <Theory>
    <InlineData(200, 55, 167, "picCoverSmall")>
    <InlineData(268, 75, 225, "picCoverLarge")>
    Sub SmallScreen_LaysOutSmallButtonsAndCover(ByVal height As Integer, ByVal size As Integer, ByVal square As Integer, ByVal cover As String)
        Using form = Start(height)
            Assert.True(Enumerable.Range(1, 6).All(Function(n) Button(form, n).Width = size))
            ' Button 5's left edge to button 6's right edge, and button 2's top to button 1's
            ' bottom, must both span the square value, so the six buttons fill a square of that
            ' side.
            Assert.Equal(square, Button(form, 6).Right - Button(form, 5).Left)
            Assert.Equal(square, Button(form, 1).Bottom - Button(form, 2).Top)
            Assert.True(CType(Member(form, cover), PictureBox).Visible)
        End Using
    End Sub

    <Fact>
    Sub Ok_HidesTheCoverAndOpensTheGameMenuAndButtons()
        Using form = Start()
            ' A press while the cover is up leaves the button unlit, and the same press after OK
            ' lights it.
            MouseDown(form, 1)
            Assert.False(Lit(form, 1))
            MouseUp(form, 1)
            Choose(form, "MenuItem8")
            Assert.False(CType(Member(form, "picCoverLarge"), PictureBox).Visible)
            Assert.Equal({"Exit", "Menu"}, ItemTexts(form.Menu.MenuItems))
            ' MenuItems(1) is the Menu entry, and its first child is New Game, which holds the
            ' three levels.
            Dim gameMenu = form.Menu.MenuItems(1).MenuItems
            Assert.Equal({"New Game", "About/Help"}, ItemTexts(gameMenu))
            Assert.Equal({"Easy", "Medium", "Hard"}, ItemTexts(gameMenu(0).MenuItems))
            MouseDown(form, 1)
            Assert.True(Lit(form, 1))
            MouseUp(form, 1)
        End Using
    End Sub

    <Fact>
    Sub FreePlay_LightsEachButtonWhileHeldByMouseAndKey()
        Using form = Start()
            Choose(form, "MenuItem8")
            ' LitButtons must hold only the pressed button, so a press that also lit a neighbour
            ' would fail here.
            For number = 1 To 6
                MouseDown(form, number)
                Assert.Equal({number}, LitButtons(form))
                MouseUp(form, number)
                Assert.False(Lit(form, number))
            Next
            ' Each pair is a digit key and the button it must light; for example, D7 lights button
            ' 1.
            Dim keyButtons = {(Keys.D1, 2), (Keys.D3, 4), (Keys.D4, 5), (Keys.D6, 6), (Keys.D7, 1), (Keys.D9, 3)}
            For Each keyButton In keyButtons
                KeyDown(form, keyButton.Item1)
                Assert.Equal({keyButton.Item2}, LitButtons(form))
                KeyUp(form, keyButton.Item1)
                Assert.False(Lit(form, keyButton.Item2))
            Next
        End Using
    End Sub

    <Fact>
    Sub NewGame_ShowsTheSongAndLevelThenSimonPlaysOneNote()
        Using form = Start()
            Choose(form, "MenuItem8")
            ' The handlers are attached before New Game so that every text set during it is
            ' recorded, not only the last one.
            Dim label1 = Texts(form, "Label1"), label2 = Texts(form, "Label2"), label3 = Texts(form, "Label3")
            Choose(form, "MenuItem2")
            Assert.Contains("(6 notes)", label2)
            Assert.Contains("EASY", label3)
            ' Label1's last two texts are Simon, then You, so Simon's single note has already
            ' played when the menu click returns.
            Assert.Equal({"Simon", "You"}, label1.Skip(label1.Count - 2))
            Assert.Equal(1, Member(form, "curNoteIndex"))
            Assert.True(CType(Member(form, "Notes"), Integer()).Take(6).All(Function(n) n >= 1 AndAlso n <= 4))
        End Using
    End Sub

    <Fact>
    Sub Repeating_GrowsSimonsPartUntilTheWholeSongThenALongerSong()
        Using form = StartGame("MenuItem2")
            Dim label1 = Texts(form, "Label1")
            ' Each round taps the whole part so far: part 2 taps notes(0) and notes(1), and
            ' curNoteIndex then becomes 3.
            For part = 1 To 5
                Repeat(form, part)
                Assert.Equal(part + 1, Member(form, "curNoteIndex"))
            Next
            ' Repeating all 6 notes finishes the Easy song, so Label1 shows Good! then Next...,
            ' SongLength grows from 6 to 7 and curNoteIndex restarts at 1.
            Repeat(form, 6)
            Assert.Equal({"Good!", "Next..."}, label1.SkipWhile(Function(t) t <> "Good!").Take(2))
            Assert.Equal(7, Member(form, "SongLength"))
            Assert.Equal(1, Member(form, "curNoteIndex"))
        End Using
    End Sub

    <Fact>
    Sub Mistake_FlashesCountsItAndSimonReplays()
        Using form = StartGame("MenuItem2")
            Repeat(form, 1)
            ' Recording starts after one correct round, so the expected list holds only the texts
            ' caused by the mistake.
            Dim label1 = Texts(form, "Label1")
            Dim wrong = WrongButton(form)
            MouseDown(form, wrong)
            ' The whole X, Again, Simon, You sequence has already run on MouseDown, before the
            ' button is released.
            Assert.Equal({"X", "Again", "Simon", "You"}, label1)
            MouseUp(form, wrong)
            ' Tries starts at 1, so one mistake makes it 2; Simon's part stays at two notes, and
            ' the player's count resets to 0.
            Assert.Equal(2, Member(form, "Tries"))
            Assert.Equal(2, Member(form, "curNoteIndex"))
            Assert.Equal(0, Member(form, "PlayerNotesPlayed"))
        End Using
    End Sub

    <Fact>
    Sub AboutHelp_ReplaysTheSweepAndReturnsTheCoverAndOkHelp()
        Using form = Start()
            Choose(form, "MenuItem8")
            ' Only the number of sweep tones is checked here, not their order.
            Dim sounds = SoundsDuring(Sub() Choose(form, "MenuItem7"))
            Assert.Equal(6, sounds.Length)
            Assert.True(CType(Member(form, "picCoverLarge"), PictureBox).Visible)
            Assert.Equal({"OK", "Help"}, ItemTexts(form.Menu.MenuItems))
        End Using
    End Sub

    <Fact>
    Sub Sounds_EveryToneReachesPlaySoundAsAWholeWav()
        Using form = Start()
            Choose(form, "MenuItem8")
            For Each number In Enumerable.Range(1, 6)
                Assert.Equal({WholeWav("sound" & number & ".wav")}, SoundsDuring(Sub() Tap(form, number)))
            Next
            Choose(form, "MenuItem2")
            ' In a new Easy game Simon's part is one note long, so a wrong tap plays err.wav and
            ' then replays notes(0).
            Dim wrong = WrongButton(form)
            Dim replayed = CType(Member(form, "Notes"), Integer())(0)
            Assert.Equal({WholeWav("err.wav"), WholeWav("sound" & replayed & ".wav")}, SoundsDuring(Sub() Tap(form, wrong)))
        End Using
    End Sub
End Class
