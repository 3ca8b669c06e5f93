''' <summary>One test for each job of the program, played through the Table form as a person plays it.</summary>
Public Class JobTests
    ''' <summary>
    ''' Checks the form as it first appears: name and score labels, the status hint, the F2
    ''' shortcut, and four sample cards, one of each suit. The CardCount values show how cards are
    ''' counted: an Ace counts 11, a Jack and a Ten count 10, and a Seven counts its face value of
    ''' 7.
    ''' </summary>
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
                 ' Every card from 1 to 32 must have a face image. The card arrays are indexed
                 ' from 1, the same as the 1 To 32 loops in Table.
                 Assert.All(Enumerable.Range(1, 32), Sub(c) Assert.NotNull(Cards(c).CardImage))
             End Sub)
    End Sub

    ''' <summary>
    ''' Starts a game by sending F2 as a raw key-down message, so the shortcut path is tested and
    ''' not the menu item's click. The menu is then tried with the confirmation answered No, and the
    ''' game must go on.
    ''' </summary>
    <Fact>
    Public Sub NewGameCutsThePackAndAsksBeforeStartingAgain()
        Play(Sub(Form, Bot)
                 Dim Stacked As Boolean, Roles As String = ""
                 ' Records state at two points only: the cut, and the first discard. Roles is
                 ' filled once, while it is still empty.
                 Bot.Hook = Function(Wait)
                                ' At the cut, all 32 cards must be in the deck and visible, and
                                ' none may show its face image yet.
                                If Wait = "Cut" Then Stacked = Enumerable.Range(1, 32).All(Function(c) Cards(c).Position = CardPosition.TheDeck AndAlso TheCards(c).Visible AndAlso TheCards(c).Image IsNot Cards(c).CardImage)
                                If Wait = "Discard" AndAlso Roles = "" Then Roles = Form.LblPlayerName.Text & "/" & Form.LblNorthName.Text
                                Return False
                            End Function
                 ' &H100 is the Windows WM_KEYDOWN message. The key code goes in wParam, and
                 ' lParam is zero.
                 Dim F2 As Message = Message.Create(Form.Handle, &H100, New IntPtr(Keys.F2), IntPtr.Zero)
                 Form.PreProcessMessage(F2)
                 Assert.True(Stacked)
                 Assert.Equal("Round 1 of Six.", Form.LblDealNum.Text)
                 ' The labels name one player as dealer and the other as elder, so Dealer and
                 ' Elder must never be the same player.
                 Assert.Equal(If(Dealer = Players.South, "Robert Dealer./Emily Elder.", "Robert Elder./Emily Dealer."), Roles)
                 Assert.NotEqual(Dealer, Elder)

                 ' With the No answer, the warning must appear and the Deal button must stay
                 ' visible. The 12 tricks of the deal already played must also be left unchanged.
                 Bot.SayYes = False
                 Form.NewGameToolStripMenuItem.PerformClick()
                 Assert.True(Bot.Said("you are in the middle of a game"))
                 Assert.True(Form.BtnDealCards.Visible)
                 Assert.Equal(12, NumTricksWon(Players.South) + NumTricksWon(Players.North))
             End Sub)
    End Sub

    ''' <summary>
    ''' Takes a snapshot of both hands and the talon at the first discard wait.
    ''' </summary>
    <Fact>
    Public Sub DealGivesTwelveCardsEachAndLeavesTheTalon()
        Play(Sub(Form, Bot)
                 Dim South As List(Of Integer) = Nothing, North As List(Of Integer) = Nothing, Talon, NorthDiscards As Integer, TalonText As String = ""
                 Bot.Hook = Function(Wait)
                                If Wait = "Discard" AndAlso South Is Nothing Then
                                    South = Held(CardPosition.InHandPlayer) : North = Held(CardPosition.InHandOpponent)
                                    Talon = Held(CardPosition.Talon).Count : NorthDiscards = Held(CardPosition.DiscardedN).Count : TalonText = Form.LblTalon.Text
                                End If
                                Return False
                            End Function
                 Form.BtnNewGame.PerformClick()
                 Assert.Equal(12, South.Count)
                 Assert.Equal(12, North.Count)
                 ' Two hands of 12 leave 8 of the 32 cards, less whatever North has discarded. For
                 ' example, 3 North discards leave a talon of 5.
                 Assert.Equal(8 - NorthDiscards, Talon)
                 ' The talon label is checked only when South is elder, and then it must still
                 ' read 8.
                 If Elder = Players.South Then Assert.Equal("Talon:-8", TalonText)
             End Sub)
    End Sub

    ''' <summary>
    ''' Clicking a hand card raises it from Top 490 to 465 and marks it DiscardedP, and Deselect
    ''' must undo both. Pressing Discard with nothing selected must give a warning and still allow a
    ''' fresh choice afterwards.
    ''' </summary>
    <Fact>
    Public Sub DiscardLetsThePlayerSelectAgainAfterDiscardingNothing()
        Play(Sub(Form, Bot)
                 Dim Raised, Lowered As Boolean, Gone As New List(Of Integer), TalonBefore, TalonAfter As Integer, HandAfter As List(Of Integer) = Nothing
                 Bot.Hook = Function(Wait)
                                If Wait <> "Discard" Then Return False
                                Dim Hand As List(Of Integer) = Held(CardPosition.InHandPlayer)
                                ClickCard(Hand(0)) : ClickCard(Hand(1))
                                Raised = TheCards(Hand(0)).Top = 465 AndAlso Held(CardPosition.DiscardedP).Count = 2
                                Form.TSDeselect.PerformClick()
                                Lowered = TheCards(Hand(0)).Top = 490 AndAlso Held(CardPosition.DiscardedP).Count = 0
                                ' No card is selected at this press, so the only result should be
                                ' the warning.
                                Form.BtnDiscard.PerformClick()
                                Gone.AddRange({Hand(2), Hand(3)})
                                ClickCard(Hand(2)) : ClickCard(Hand(3))
                                TalonBefore = NumTalon
                                ' After a real two-card discard, the hand is back to 12 cards and
                                ' holds neither discarded card. The talon must shrink by exactly
                                ' 2, for example from 8 to 6.
                                Form.BtnDiscard.PerformClick()
                                TalonAfter = NumTalon : HandAfter = Held(CardPosition.InHandPlayer)
                                Return True
                            End Function
                 Form.NewGameToolStripMenuItem.PerformClick()
                 Assert.True(Raised)
                 Assert.True(Lowered)
                 Assert.True(Bot.Said("you have not selected any cards"))
                 Assert.Equal(12, HandAfter.Count)
                 Assert.Empty(HandAfter.Intersect(Gone))
                 Assert.Equal(TalonBefore - 2, TalonAfter)
             End Sub)
    End Sub

    ''' <summary>
    ''' Clicks every card of the first hand card's suit, then one card of another suit. The off-suit
    ''' card must be refused with a message and must not be counted.
    ''' </summary>
    <Fact>
    Public Sub PointTakesOneSuitAndIsSettled()
        Play(Sub(Form, Bot)
                 Dim Count As Integer, Button As String = ""
                 Bot.Hook = Function(Wait)
                                If Wait <> "Point" Then Return False
                                Dim Hand As List(Of Integer) = Held(CardPosition.InHandPlayer)
                                Dim Suit As List(Of Integer) = Hand.Where(Function(c) Cards(c).TheSuit = Cards(Hand(0)).TheSuit).ToList()
                                For Each c As Integer In Suit : ClickCard(c) : Next
                                ClickCard(Hand.First(Function(c) Cards(c).TheSuit <> Cards(Hand(0)).TheSuit))
                                ' For example, a suit of five cards must leave a count of 5 and
                                ' the button text "Point 5".
                                Count = NumPointsMade(Players.South) : Button = Form.BtnDeclare.Text
                                Assert.Equal(Suit.Count, Count)
                                Form.BtnDeclare.PerformClick()
                                Return True
                            End Function
                 Form.NewGameToolStripMenuItem.PerformClick()
                 Assert.True(Bot.Said("this card is not same suit"))
                 Assert.Equal("Point " & Count, Button)
                 Assert.Contains("DECLARING POINTS", Bot.Log())
                 ' Only the log before the sequence stage is searched, so the GOOD or EQUAL
                 ' verdict must come from the point.
                 Assert.Matches("(GOOD|EQUAL)", Bot.Log().Split({"DECLARING SEQUENCE"}, StringSplitOptions.None)(0))
             End Sub)
    End Sub

    ''' <summary>
    ''' Clicks the last card of a suit and then its first card, which must break the rule that each
    ''' card is one rank higher than the last. Only one card stays counted. Declaring with fewer
    ''' than three cards must then be refused, and the player passes.
    ''' </summary>
    <Fact>
    Public Sub SequenceMustRunUpwardAndHoldThreeCards()
        Play(Sub(Form, Bot)
                 Bot.Hook = Function(Wait)
                                If Wait <> "Sequence" Then Return False
                                Dim Hand As List(Of Integer) = Held(CardPosition.InHandPlayer)
                                ' The first suit with at least two cards is used, so that two
                                ' clicks are possible.
                                Dim Suit As List(Of Integer) = Hand.GroupBy(Function(c) Cards(c).TheSuit).First(Function(g) g.Count() >= 2).ToList()
                                ClickCard(Suit.Last()) : ClickCard(Suit.First())
                                Assert.Equal(1, NumSequenceMade(Players.South))
                                Form.BtnDeclare.PerformClick()
                                Assert.True(CheckSequence)
                                Form.BtnPass.PerformClick()
                                Return True
                            End Function
                 Form.NewGameToolStripMenuItem.PerformClick()
                 Assert.True(Bot.Said("this card is not one higher value than last card clicked"))
                 Assert.True(Bot.Said("you must click a minimum of three cards"))
                 Assert.Contains("DECLARING SEQUENCE", Bot.Log())
             End Sub)
    End Sub

    ''' <summary>
    ''' A card below Ten must be refused for quatorze and not counted. A card of Ten or higher is
    ''' counted, and declaring with that single card must bring the three-card warning.
    ''' </summary>
    <Fact>
    Public Sub QuatorzeRefusesRanksBelowTen()
        Play(Sub(Form, Bot)
                 Dim Refused As Boolean
                 Bot.Hook = Function(Wait)
                                If Wait <> "Quatorze" Then Return False
                                Dim Hand As List(Of Integer) = Held(CardPosition.InHandPlayer)
                                ' FirstOrDefault gives 0 when no card is below Ten. Card indices
                                ' start at 1, so Low > 0 means such a card was found.
                                Dim Low As Integer = Hand.FirstOrDefault(Function(c) Cards(c).Value < Ranks.Ten)
                                If Low > 0 Then
                                    ClickCard(Low)
                                    Refused = Bot.Said("Quatorze cards must be value of 10 or higher") AndAlso NumQuatorzeMade(Players.South) = 0
                                End If
                                ClickCard(Hand.First(Function(c) Cards(c).Value >= Ranks.Ten))
                                Assert.Equal(1, NumQuatorzeMade(Players.South))
                                Form.BtnDeclare.PerformClick()
                                Form.BtnPass.PerformClick()
                                Return True
                            End Function
                 Form.NewGameToolStripMenuItem.PerformClick()
                 Assert.True(Refused)
                 Assert.True(Bot.Said("you must click a minimum of three cards"))
                 Assert.Contains("DECLARING QUATORZE", Bot.Log())
             End Sub)
    End Sub

    ''' <summary>
    ''' At each CarryOn wait, both trick cards must be visible at Left 260 and show their face
    ''' images, matching the Point(260, 200) placement in PlayingHand.
    ''' </summary>
    <Fact>
    Public Sub TwelveTricksArePlayedAndScored()
        Play(Sub(Form, Bot)
                 Dim Tricks As Integer, FaceUp As Boolean = True
                 Bot.Hook = Function(Wait)
                                If Wait = "CarryOn" Then
                                    Tricks += 1
                                    FaceUp = FaceUp AndAlso {FirstCardPlayed, SecondCardPlayed}.All(Function(c) TheCards(c).Visible AndAlso TheCards(c).Left = 260 AndAlso TheCards(c).Image Is Cards(c).CardImage)
                                End If
                                Return False
                            End Function
                 Form.NewGameToolStripMenuItem.PerformClick()
                 ' There are 12 waits for 12 tricks, and both hands must end empty. The log must
                 ' hold the last-trick award and either the award for the cards or the equal-hand
                 ' note, as printed by CheckWinnerTrick and CheckPointsDeal.
                 Assert.Equal(12, Tricks)
                 Assert.True(FaceUp)
                 Assert.Equal(12, NumTricksWon(Players.South) + NumTricksWon(Players.North))
                 Assert.Empty(Held(CardPosition.InHandPlayer).Concat(Held(CardPosition.InHandOpponent)))
                 Assert.Contains("Last Trick Won.", Bot.Log())
                 Assert.Matches("(for the cards|No score hand Equal)", Bot.Log())
                 ' The label is matched only on its ending, because score labels are written both
                 ' as "Game Score " and as "Game Score: ".
                 Assert.EndsWith(" " & GameScores(Players.South), Form.LblPscore.Text)
                 Assert.True(Form.BtnDealCards.Visible)
             End Sub)
    End Sub

    ''' <summary>
    ''' DealsToClick set to 5 lets five more deals follow the first, six in all, matching the
    ''' NumDeals &lt; 6 test in PlayingHand.
    ''' </summary>
    <Fact>
    Public Sub SixDealsMakeAGameAndTheNextGameStartsAtRoundOne()
        Play(Sub(Form, Bot)
                 Dim Dealers As New List(Of Players)
                 Bot.Hook = Function(Wait)
                                If Wait = "Discard" Then Dealers.Add(Dealer)
                                Return False
                            End Function
                 Bot.DealsToClick = 5
                 Form.BtnNewGame.PerformClick()
                 PumpUntil(Function() Form.BtnNewGame.Visible)
                 Assert.Equal(6, Dealers.Count)
                 ' Each pair of neighbouring deals must have different dealers, so the deal
                 ' alternates.
                 Assert.All(Enumerable.Range(1, 5), Sub(i) Assert.NotEqual(Dealers(i - 1), Dealers(i)))
                 Assert.Equal("Round 6 of Six.", Form.LblDealNum.Text)
                 Dim Won As Boolean = GameScores(Players.South) > GameScores(Players.North)
                 Assert.True(Bot.Said(If(Won, "you won this game", "you lost this game")))
                 ' Reload reads the settings back from storage, which shows that the win or loss
                 ' count was saved and not only held in memory.
                 Settings.Reload()
                 Assert.Equal(If(Won, 1, 0), Settings.NGWP)
                 Assert.Equal(If(Won, 0, 1), Settings.NGWN)

                 ' A new game after the sixth deal must start again at round one.
                 Form.BtnNewGame.PerformClick()
                 Assert.Equal("Round 1 of Six.", Form.LblDealNum.Text)
             End Sub)
    End Sub

    ''' <summary>
    ''' Sorting by rank must order the cards from left to right by Value, with ties broken by card
    ''' index. Sorting by suit must order them by card index and set them 40 pixels apart starting
    ''' at 20, so the twelfth card sits at 20 + 40 × 11 = 460.
    ''' </summary>
    <Fact>
    Public Sub SortLaysTheHandOutByRankOrBySuit()
        Play(Sub(Form, Bot)
                 Dim ByRank As List(Of Integer) = Nothing, BySuit As List(Of Integer) = Nothing, Lefts As List(Of Integer) = Nothing
                 Bot.Hook = Function(Wait)
                                If Wait = "Point" AndAlso ByRank Is Nothing Then
                                    Form.TSSortSame.PerformClick()
                                    ByRank = Held(CardPosition.InHandPlayer).OrderBy(Function(c) TheCards(c).Left).ToList()
                                    Form.TSSortSuits.PerformClick()
                                    BySuit = Held(CardPosition.InHandPlayer).OrderBy(Function(c) TheCards(c).Left).ToList()
                                    Lefts = BySuit.Select(Function(c) TheCards(c).Left).ToList()
                                End If
                                Return False
                            End Function
                 Form.NewGameToolStripMenuItem.PerformClick()
                 Assert.Equal(ByRank.OrderBy(Function(c) Cards(c).Value).ThenBy(Function(c) c), ByRank)
                 Assert.Equal(BySuit.OrderBy(Function(c) c), BySuit)
                 Assert.Equal(Enumerable.Range(0, 12).Select(Function(i) 20 + 40 * i), Lefts)
             End Sub)
    End Sub

    ''' <summary>
    ''' Each name change must update its label and be saved at once. The other name, the speed and
    ''' the win counts must stay as they were.
    ''' </summary>
    <Fact>
    Public Sub NamesAreAskedShownAndKept()
        Play(Sub(Form, Bot)
                 Bot.Answer = "Alice"
                 Form.ChangeYourNameToolStripMenuItem.PerformClick()
                 Assert.Equal("Alice", Form.LblPlayerName.Text)
                 Settings.Reload()
                 Assert.Equal("Alice", Settings.Pname)
                 Assert.Equal("Emily", Settings.Nname)
                 Assert.Equal(1S, Settings.Speed)
                 Bot.Answer = "Bob"
                 Form.GiveOpponentNameToolStripMenuItem.PerformClick()
                 Assert.Equal("Bob", Form.LblNorthName.Text)
                 Settings.Reload()
                 Assert.Equal({"Alice", "Bob"}, {Settings.Pname, Settings.Nname})
                 Assert.Equal(0L, Settings.NGWP)
             End Sub)
    End Sub

    ''' <summary>
    ''' Win counts set in memory must be shown, kept when the erase question is answered No, and
    ''' cleared and saved only after Yes.
    ''' </summary>
    <Fact>
    Public Sub StatisticsAreShownAndErasedOnlyAfterYes()
        Play(Sub(Form, Bot)
                 Settings.NGWP = 2 : Settings.NGWN = 1
                 Form.ShowStatisticsToolStripMenuItem.PerformClick()
                 Assert.True(Bot.Said("Robert you have won games 2 against your opponent winning 1"))
                 Bot.SayYes = False
                 Form.EraseStatisticsToolStripMenuItem.PerformClick()
                 ' There is no Reload here, because a No answer must leave even the values in
                 ' memory unchanged.
                 Assert.Equal({2L, 1L}, {Settings.NGWP, Settings.NGWN})
                 Bot.SayYes = True
                 Form.EraseStatisticsToolStripMenuItem.PerformClick()
                 Settings.Reload()
                 Assert.Equal({0L, 0L}, {Settings.NGWP, Settings.NGWN})
             End Sub)
    End Sub

    ''' <summary>
    ''' Help and About each show their text and close again, so only the main form is left open.
    ''' </summary>
    <Fact>
    Public Sub HelpAndAboutOpenAndClose()
        Play(Sub(Form, Bot)
                 Form.PiquetHelpToolStripMenuItem.PerformClick()
                 Assert.True(Bot.Said("You must follow suit when you can"))
                 Form.AboutToolStripMenuItem.PerformClick()
                 Assert.True(Bot.Said("About PiquetIV: PiquetIV Version 4.0.0.0 Copyright © 2026 the PiquetIV developers"))
                 Assert.Equal(1, Application.OpenForms.Count)
             End Sub)
    End Sub
End Class
