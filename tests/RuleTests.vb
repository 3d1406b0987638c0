''' <summary>The rules that the jobs rest on.</summary>
Public Class RuleTests

    ''' <summary>Buttons above a level are ignored, not judged; its highest button is judged.</summary>
    <Theory>
    <InlineData("MenuItem2", 4)>
    <InlineData("MenuItem4", 5)>
    <InlineData("MenuItem6", 6)>
    Sub Level_JudgesOnlyItsOwnButtons(ByVal levelItem As String, ByVal highest As Integer)
        Using form = StartGame(levelItem)
            For number = highest + 1 To 6
                MouseDown(form, number)
                Assert.False(Lit(form, number))
                Assert.Equal(1, Member(form, "Tries"))
                Assert.Equal(0, Member(form, "PlayerNotesPlayed"))
                MouseUp(form, number)
            Next
            MouseDown(form, highest)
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
            Assert.Equal({"X", "X X", "X X X", "Over..."}, label1.Where(Function(t) t.StartsWith("X") OrElse t = "Over..."))
            Assert.Equal(2, label1.Where(Function(t) t = "Again").Count())
            Assert.Contains("(6 notes)", label2)
            Assert.Contains("EASY", label3)
            Assert.False(Member(form, "GameStarted"))
            Assert.Equal({"", "", ""}, {label1.Last(), label2.Last(), label3.Last()})
        End Using
    End Sub

    <Fact>
    Sub Progress_APartlyRepeatedPartWaitsForTheRest()
        Using form = StartGame("MenuItem2")
            Repeat(form, 1)
            Repeat(form, 1)
            Assert.Equal(2, Member(form, "curNoteIndex"))
            Assert.Equal(1, Member(form, "PlayerNotesPlayed"))
            Assert.Equal("You", CType(Member(form, "Label1"), Label).Text)
        End Using
    End Sub
End Class
