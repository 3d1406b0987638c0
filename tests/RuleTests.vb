Imports System.Reflection

''' <summary>The rules that play rests on: levels, mistakes, progress and the notes of a song.</summary>
Public Class RuleTests

    ''' <summary>Buttons above a level are ignored, not judged; its highest button is judged.</summary>
    <Theory>
    <InlineData("MenuItem2", 4)>
    <InlineData("MenuItem4", 5)>
    <InlineData("MenuItem6", 6)>
    Sub Level_JudgesOnlyItsOwnButtons(ByVal levelItem As String, ByVal highest As Integer)
        ' On each level, presses above its highest button neither light nor change Tries or
        ' PlayerNotesPlayed; for example, on Easy, buttons 5 and 6 are ignored.
        Using form = StartGame(levelItem)
            For number = highest + 1 To 6
                MouseDown(form, number)
                Assert.False(Lit(form, number))
                Assert.Equal(1, Member(form, "Tries"))
                Assert.Equal(0, Member(form, "PlayerNotesPlayed"))
                MouseUp(form, number)
            Next
            MouseDown(form, highest)
            ' The highest button may be right or wrong for notes(0), so either Tries becomes 2 or
            ' PlayerNotesPlayed becomes 1; neither changes only if the press was ignored.
            Assert.True(Member(form, "Tries") = 2 OrElse Member(form, "PlayerNotesPlayed") = 1)
            MouseUp(form, highest)
        End Using
    End Sub

    <Fact>
    Sub Mistakes_TheThirdEndsTheGameAndClearsTheLabels()
        Using form = StartGame("MenuItem2")
            Dim label1 = Texts(form, "Label1"), label2 = Texts(form, "Label2"), label3 = Texts(form, "Label3")
            For mistake = 1 To 3
                Tap(form, WrongButton(form))
            Next
            ' Each wrong tap adds an X; the first two are followed by Again and the third by
            ' Over..., so Again appears exactly twice.
            Assert.Equal({"X", "X X", "X X X", "Over..."}, label1.Where(Function(t) t.StartsWith("X") OrElse t = "Over..."))
            Assert.Equal(2, label1.Where(Function(t) t = "Again").Count())
            Assert.Contains("(6 notes)", label2)
            Assert.Contains("EASY", label3)
            ' After the third mistake the game has stopped, and the last text recorded for each
            ' label is empty, so the song and level shown at the start are cleared.
            Assert.False(Member(form, "GameStarted"))
            Assert.Equal({"", "", ""}, {label1.Last(), label2.Last(), label3.Last()})
        End Using
    End Sub

    <Fact>
    Sub Progress_APartlyRepeatedPartWaitsForTheRest()
        Using form = StartGame("MenuItem2")
            Repeat(form, 1)
            ' The second Repeat taps only notes(0) of a two-note part, so the game keeps waiting:
            ' curNoteIndex stays 2, PlayerNotesPlayed is 1 and Label1 still reads You.
            Repeat(form, 1)
            Assert.Equal(2, Member(form, "curNoteIndex"))
            Assert.Equal(1, Member(form, "PlayerNotesPlayed"))
            Assert.Equal("You", CType(Member(form, "Label1"), Label).Text)
        End Using
    End Sub

    ''' <summary>Each level's buttons come up equally often in a new song.</summary>
    <Theory>
    <InlineData(1)>
    <InlineData(2)>
    <InlineData(3)>
    Sub NewNotes_GivesEachButtonOfTheLevelItsFairShare(ByVal level As Integer)
        Const Draws = 6000
        Using form As New Form1
            ' NewNotes is called directly on a form that is never shown, with curLevel set through
            ' reflection, so level n allows buttons 1 to n + 3.
            GetType(Form1).GetField("curLevel", BindingFlags.NonPublic Or BindingFlags.Instance).SetValue(form, level)
            GetType(Form1).GetMethod("NewNotes", BindingFlags.NonPublic Or BindingFlags.Instance).Invoke(form, {Draws})
            Dim notes = CType(Member(form, "Notes"), Integer()).Take(Draws)
            ' At level 1 there are 4 buttons, so the fair share is 6000 / 4 = 1500, and each
            ' button's count must fall between 1275 and 1725.
            Dim fairShare = Draws / (level + 3)
            Assert.True(notes.All(Function(n) n >= 1 AndAlso n <= level + 3))
            For Each note In Enumerable.Range(1, level + 3)
                Assert.InRange(notes.Count(Function(n) n = note), 0.85 * fairShare, 1.15 * fairShare)
            Next
        End Using
    End Sub
End Class
