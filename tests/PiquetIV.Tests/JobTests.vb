Public Class JobTests
    <Fact>
    Public Sub StartShowsTheNamesScoresAndThe32Cards()
        Play(Sub(Form, Bot)
                 Assert.Equal("Robert", Form.LblPlayerName.Text)
                 Assert.Equal("Emily", Form.LblNorthName.Text)
                 Assert.Equal("Robert Game Score: 0", Form.LblPscore.Text)
                 Assert.Equal("Emily Game Score: 0", Form.LblNscore.Text)
                 Assert.Equal("Robert press F2 or use menu to start a new game.", Form.TSGenInfo.Text)
                 Assert.Equal(Keys.F2, Form.NewGameToolStripMenuItem.ShortcutKeys)
                 Assert.Equal({Suits.Diamonds, Suits.Clubs, Suits.Hearts, Suits.Spades}, {Cards(8).TheSuit, Cards(13).TheSuit, Cards(20).TheSuit, Cards(25).TheSuit})
                 Assert.Equal({Ranks.Ace, Ranks.Jack, Ranks.Ten, Ranks.Seven}, {Cards(8).Value, Cards(13).Value, Cards(20).Value, Cards(25).Value})
                 Assert.Equal(Of Byte)({11, 10, 10, 7}, {Cards(8).CardCount, Cards(13).CardCount, Cards(20).CardCount, Cards(25).CardCount})
                 Assert.All(Enumerable.Range(1, 32), Sub(c) Assert.NotNull(Cards(c).CardImage))
             End Sub)
    End Sub
End Class
