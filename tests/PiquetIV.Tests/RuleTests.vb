''' <summary>The rules that the jobs rest on, called on a Table with hands laid out by the test.</summary>
Public Class RuleTests
    ''' <summary>
    ''' Each suit takes eight consecutive card numbers and the seven of the first suit is card 1, so
    ''' C(Seven, suit 2) gives (2 - 1) * 8 + 0 + 1 = 9.
    ''' </summary>
    Private Shared Function C(Rank As Ranks, Suit As Suits) As Integer
        Return CardOf(Rank, Suit)
    End Function

    ''' <summary>
    ''' The totals are set directly rather than added to, so each case starts from a known base and
    ''' every assertion reads only what the rule under test adds.
    ''' </summary>
    Private Shared Sub Scores(South As Integer, North As Integer)
        GameScores(Players.South) = South : GameScores(Players.North) = North
    End Sub

    <Fact>
    Public Sub LongestSuitCountsCardsThenPipsThenSuitOrder()
        ' Each Give empties both hands and returns all 32 cards to the deck first, so every Give
        ' below starts an independent case on the same Table.
        Play(Sub(Form, Bot)
                 ' Three low clubs beat a lone ace of spades, so card count is weighed before
                 ' pips.
                 Give({C(Ranks.Seven, Suits.Clubs), C(Ranks.Eight, Suits.Clubs), C(Ranks.Nine, Suits.Clubs), C(Ranks.Ace, Suits.Spades)}, {})
                 Assert.Equal(Suits.Clubs, Run(Form, "FindLongestSuit", Players.South))
                 ' North holds two four-card suits, seven to ten against jack to ace, and the
                 ' higher ranks decide.
                 Give({}, {C(Ranks.Seven, Suits.Diamonds), C(Ranks.Eight, Suits.Diamonds), C(Ranks.Nine, Suits.Diamonds), C(Ranks.Ten, Suits.Diamonds),
                           C(Ranks.Ace, Suits.Hearts), C(Ranks.King, Suits.Hearts), C(Ranks.Queen, Suits.Hearts), C(Ranks.Jack, Suits.Hearts)})
                 Assert.Equal(Suits.Hearts, Run(Form, "FindLongestSuit", Players.North))
                 ' Cards s * 8 + 1 to s * 8 + 3 are the seven, eight and nine of every suit, so
                 ' count and pips tie and only suit order can pick Diamonds.
                 Give(Enumerable.Range(0, 4).SelectMany(Function(s) {s * 8 + 1, s * 8 + 2, s * 8 + 3}).ToArray(), {})
                 Assert.Equal(Suits.Diamonds, Run(Form, "FindLongestSuit", Players.South))
                 ' With no cards in the hand, the expected answer is NoSuit rather than a default
                 ' suit.
                 Give({}, {})
                 Assert.Equal(Suits.NoSuit, Run(Form, "FindLongestSuit", Players.South))
             End Sub)
    End Sub

    <Fact>
    Public Sub PointGoesToMoreCardsThenMorePipsAndATieScoresNobody()
        Play(Sub(Form, Bot)
                 Elder = Players.South : Scores(0, 0)
                 ' South has more cards than North, and the expected gain of 5 equals South's card
                 ' count.
                 NumPointsMade(Players.South) = 5 : NumPointsMade(Players.North) = 4
                 Run(Form, "CheckWinnerPoints")
                 Assert.Equal(5, GameScores(Players.South))

                 ' North is raised to five cards and wins on pips, 48 against 45, but only North's
                 ' PointToBeMade flag is expected to change; neither total moves.
                 Scores(0, 0) : NumPointsMade(Players.North) = 5 : CardPipValues(Players.South) = 45 : CardPipValues(Players.North) = 48
                 Run(Form, "CheckWinnerPoints")
                 Assert.True(PointToBeMade(Players.North))
                 Assert.Equal(0, GameScores(Players.South) + GameScores(Players.North))

                 ' Both flags are cleared before the call so the assertion can only see this
                 ' call's result, with the elder and the pips swapped.
                 Elder = Players.North : PointToBeMade(Players.South) = False : PointToBeMade(Players.North) = False : CardPipValues(Players.South) = 48 : CardPipValues(Players.North) = 45
                 Run(Form, "CheckWinnerPoints")
                 Assert.True(PointToBeMade(Players.South))

                 ' The scores were last zeroed above and are still expected to total zero, so none
                 ' of these calls has added anything.
                 CardPipValues(Players.North) = 48
                 Run(Form, "CheckWinnerPoints")
                 Assert.EndsWith("Points equal, nobody scores." & vbCrLf, Bot.Log())
                 Assert.Equal(0, GameScores(Players.South) + GameScores(Players.North))
             End Sub)
    End Sub

    <Fact>
    Public Sub SequenceIsFoundForNorthAndWonByLengthThenHighCard()
        Play(Sub(Form, Bot)
                 ' South's run is kept in a variable because the last case below reuses it.
                 Dim South As Integer() = {C(Ranks.Jack, Suits.Spades), C(Ranks.Queen, Suits.Spades), C(Ranks.King, Suits.Spades), C(Ranks.Ace, Suits.Spades)}
                 ' North holds a four-card run in hearts; the clubs seven, nine and jack have gaps
                 ' and form no run.
                 Give(South, {C(Ranks.Seven, Suits.Hearts), C(Ranks.Eight, Suits.Hearts), C(Ranks.Nine, Suits.Hearts), C(Ranks.Ten, Suits.Hearts),
                              C(Ranks.Seven, Suits.Clubs), C(Ranks.Nine, Suits.Clubs), C(Ranks.Jack, Suits.Clubs)})
                 Elder = Players.South : Scores(0, 0)
                 Run(Form, "CheckSequenceNorth")
                 Assert.Equal(4, NumSequenceMade(Players.North))
                 Assert.Equal(Ranks.Ten, HighestCardSequence(Players.North))
                 Assert.Equal(Suits.Hearts, TheSeqSuit(Players.North))

                 ' South's shorter run loses to North's quart; the log is expected to call South's
                 ' sequence not good and to flag North's score.
                 NumSequenceMade(Players.South) = 3
                 Run(Form, "CheckWinnerSequence")
                 Assert.Contains("Emily NOT GOOD Sequence Quart(4)", Bot.Log())
                 Assert.True(SeqToBeMade(Players.North))

                 ' At equal length South's ace-high run beats North's ten-high one, and South is
                 ' expected to gain 4 from zero, one point per card.
                 NumSequenceMade(Players.South) = 4 : NumSequenceMade(Players.North) = 4 : HighestCardSequence(Players.South) = Ranks.Ace
                 Run(Form, "CheckWinnerSequence")
                 Assert.Equal(4, GameScores(Players.South))

                 ' North's flag is cleared first so the next assertion shows that a tie sets
                 ' neither side's flag.
                 NumSequenceMade(Players.South) = 4 : HighestCardSequence(Players.South) = Ranks.Ten : SeqToBeMade(Players.North) = False
                 Run(Form, "CheckWinnerSequence")
                 Assert.EndsWith("Sequence value same - No score." & vbCrLf, Bot.Log())
                 Assert.False(SeqToBeMade(Players.South) Or SeqToBeMade(Players.North))

                 ' The longest run keeps its length, high card and suit over a shorter run in the same suit and one in a later suit.
                 Give(South, {C(Ranks.Seven, Suits.Diamonds), C(Ranks.Eight, Suits.Diamonds), C(Ranks.Nine, Suits.Diamonds), C(Ranks.Ten, Suits.Diamonds),
                              C(Ranks.Queen, Suits.Diamonds), C(Ranks.King, Suits.Diamonds), C(Ranks.Ace, Suits.Diamonds),
                              C(Ranks.Seven, Suits.Spades), C(Ranks.Eight, Suits.Spades), C(Ranks.Nine, Suits.Spades)})
                 Run(Form, "CheckSequenceNorth")
                 ' Counts and enum values are compared as one Integer array so a single assertion
                 ' checks all three results.
                 Assert.Equal({4, Ranks.Ten, Suits.Diamonds}, {CInt(NumSequenceMade(Players.North)), CInt(HighestCardSequence(Players.North)), CInt(TheSeqSuit(Players.North))})
             End Sub)
    End Sub

    <Fact>
    Public Sub QuatorzeFourBeatsThreeThenRankAndEverySetScores()
        Play(Sub(Form, Bot)
                 ' CType(s + 1, Suits) relies on the suits being numbered 1 to 4, as CardOf also
                 ' assumes.
                 Dim Kings As Integer() = Enumerable.Range(0, 4).Select(Function(s) C(Ranks.King, CType(s + 1, Suits))).ToArray()
                 Dim Tens As Integer() = Enumerable.Range(0, 4).Select(Function(s) C(Ranks.Ten, CType(s + 1, Suits))).ToArray()
                 Dim Jacks As Integer() = Enumerable.Range(0, 3).Select(Function(s) C(Ranks.Jack, CType(s + 1, Suits))).ToArray()
                 ' South holds four tens and three jacks; North holds the four kings.
                 Give(Tens.Concat(Jacks).ToArray(), Kings)
                 Elder = Players.South : Scores(0, 0)
                 Run(Form, "CheckQuatorzeNOne")
                 Assert.Equal({4, Ranks.King}, {CInt(NumQuatorzeMade(Players.North)), CInt(ValQuatorze(Players.North))})

                 ' Three aces lose to four kings, so the size of the set is weighed before its
                 ' rank.
                 NumQuatorzeMade(Players.South) = 3 : ValQuatorze(Players.South) = Ranks.Ace
                 Run(Form, "CheckWinnerQuatorze")
                 Assert.True(QuatorzeToBeMade(Players.North))

                 ' North's flag is cleared so the assertion below shows it stays unset once
                 ' South's four aces win.
                 NumQuatorzeMade(Players.South) = 4 : ValQuatorze(Players.South) = Ranks.Ace : QuatorzeToBeMade(Players.North) = False
                 Run(Form, "CheckWinnerQuatorze")
                 Assert.False(QuatorzeToBeMade(Players.North))
                 ' The expected 17 equals 14 for the four tens plus 3 for the three jacks that
                 ' South actually holds.
                 Assert.Equal(17, GameScores(Players.South))
             End Sub)
    End Sub

    <Fact>
    Public Sub DiscardIsLimitedToFiveOrWhatTheTalonHolds()
        Play(Sub(Form, Bot)
                 ' The Bot leaves South's waits alone, but its timer still ticks inside a message
                 ' box's modal loop, so the refusal below is answered and recorded.
                 Bot.Plays = False
                 Give(Enumerable.Range(1, 12).ToArray(), {})
                 Run(Form, "SortSouthSuits")
                 ' With eight cards in the talon the cap is five, so the sixth click is refused
                 ' with a message.
                 PlayersTurn = True : Selecting = True : NumTalon = 8
                 For c As Integer = 1 To 6 : ClickCard(c) : Next
                 Assert.Equal(5, Held(CardPosition.DiscardedP).Count)
                 Assert.True(Bot.Said("you cannot discard any more cards"))
                 ' Deselecting returns the chosen cards to the hand before the next case.
                 Form.TSDeselect.PerformClick()
                 ' With only three cards left in the talon, the fourth click is refused as well.
                 NumTalon = 3
                 For c As Integer = 1 To 4 : ClickCard(c) : Next
                 Assert.Equal({1, 2, 3}, Held(CardPosition.DiscardedP))
                 ' The refused card is expected to stay at its hand Top of 490.
                 Assert.Equal(490, TheCards(4).Top)
             End Sub)
    End Sub

    <Fact>
    Public Sub TrickGoesToTheHigherCardOfTheSuitLedAndTheLastScoresMore()
        Play(Sub(Form, Bot)
                 ' Each trick sets the leader and both cards and then resolves the trick, leaving
                 ' the winner in TrickWinner.
                 Dim Trick = Sub(First As Players, Led As Integer, Answer As Integer)
                                 FirstPlayer = First : FirstCardPlayed = CShort(Led) : SecondCardPlayed = CShort(Answer)
                                 Run(Form, "CheckWinnerTrick")
                             End Sub
                 ' Totals start at 5 so that trick points show as a rise.
                 Elder = Players.South : Scores(5, 5)
                 NumTricksWon(Players.South) = 0 : NumTricksWon(Players.North) = 0
                 ' Both cards are diamonds, so the answering ace wins.
                 Trick(Players.South, C(Ranks.King, Suits.Diamonds), C(Ranks.Ace, Suits.Diamonds))
                 Assert.Equal(Players.North, TrickWinner)
                 ' An off-suit answer loses even to the card led, whatever its rank.
                 Trick(Players.North, C(Ranks.Ace, Suits.Clubs), C(Ranks.Seven, Suits.Hearts))
                 Assert.Equal(Players.North, TrickWinner)
                 Trick(Players.North, C(Ranks.Nine, Suits.Clubs), C(Ranks.Ten, Suits.Clubs))
                 Assert.Equal(Players.South, TrickWinner)
                 Trick(Players.South, C(Ranks.Seven, Suits.Spades), C(Ranks.Ace, Suits.Hearts))
                 ' South won the third and fourth tricks and North the first two, and each total
                 ' rose by 2 from 5.
                 Assert.Equal({2, 7, 7}, {CInt(NumTricksWon(Players.South)), GameScores(Players.South), GameScores(Players.North)})

                 ' At six and five tricks won, the next trick is the twelfth and last of the deal.
                 NumTricksWon(Players.South) = 6 : NumTricksWon(Players.North) = 5
                 Trick(Players.South, C(Ranks.Eight, Suits.Spades), C(Ranks.Seven, Suits.Spades))
                 ' South rises from 7 to 9, and the log names 1 of those points as the last-trick
                 ' bonus.
                 Assert.Equal(9, GameScores(Players.South))
                 Assert.Contains("Robert Scores 1 Last Trick Won.", Bot.Log())
             End Sub)
    End Sub

    <Fact>
    Public Sub NorthLeadsAcesFirstAndFollowsSuitWinningWhenItCan()
        Play(Sub(Form, Bot)
                 ' With North leading, the choice below is a lead rather than an answer.
                 FirstPlayer = Players.North
                 Give({}, {C(Ranks.Seven, Suits.Clubs), C(Ranks.Ace, Suits.Hearts), C(Ranks.King, Suits.Spades)})
                 ' The ace is led ahead of a higher-numbered king.
                 Assert.Equal(C(Ranks.Ace, Suits.Hearts), Run(Form, "GetCardPlayN"))
                 Give({}, {C(Ranks.King, Suits.Diamonds), C(Ranks.Eight, Suits.Clubs)})
                 ' The king of diamonds is held back while the ace of that suit is still out.
                 Assert.Equal(C(Ranks.Eight, Suits.Clubs), Run(Form, "GetCardPlayN"))
                 ' Give clears Played on every card, so the ace is marked as gone only after the
                 ' hand is laid out.
                 Cards(C(Ranks.Ace, Suits.Diamonds)).Played = True
                 Assert.Equal(C(Ranks.King, Suits.Diamonds), Run(Form, "GetCardPlayN"))

                 FirstPlayer = Players.South : FirstCardPlayed = CShort(C(Ranks.Ten, Suits.Diamonds))
                 Give({}, {C(Ranks.Seven, Suits.Diamonds), C(Ranks.Queen, Suits.Diamonds), C(Ranks.Seven, Suits.Clubs)})
                 ' North answers with the queen, which beats the ten led, rather than the seven.
                 Assert.Equal(C(Ranks.Queen, Suits.Diamonds), Run(Form, "GetCardPlayN"))
                 Give({}, {C(Ranks.Eight, Suits.Diamonds), C(Ranks.Seven, Suits.Clubs)})
                 ' Unable to win, North still follows suit and does not discard the club.
                 Assert.Equal(C(Ranks.Eight, Suits.Diamonds), Run(Form, "GetCardPlayN"))
                 Give({}, {C(Ranks.Ace, Suits.Clubs), C(Ranks.Eight, Suits.Hearts)})
                 ' Holding no diamonds, North throws the eight of hearts and keeps the ace of
                 ' clubs.
                 Assert.Equal(C(Ranks.Eight, Suits.Hearts), Run(Form, "GetCardPlayN"))
             End Sub)
    End Sub

    <Fact>
    Public Sub SouthMustFollowSuitWhenAble()
        Play(Sub(Form, Bot)
                 ' The Bot only answers the refusal message here; the clicks below are made by the
                 ' test itself.
                 Bot.Plays = False
                 Give({C(Ranks.Seven, Suits.Diamonds), C(Ranks.Seven, Suits.Clubs)}, {})
                 FirstPlayer = Players.North : FirstCardPlayed = CShort(C(Ranks.Ace, Suits.Diamonds))
                 PlayingTheCards = True : PlayersTurn = True
                 ' The off-suit click must be refused, leave the card in hand and leave
                 ' ActionCompleted false.
                 ClickCard(C(Ranks.Seven, Suits.Clubs))
                 Assert.True(Bot.Said("you have a card of the suit led and must play it"))
                 Assert.Equal(CardPosition.InHandPlayer, Cards(C(Ranks.Seven, Suits.Clubs)).Position)
                 Assert.False(ActionCompleted)
                 ClickCard(C(Ranks.Seven, Suits.Diamonds))
                 Assert.Equal(C(Ranks.Seven, Suits.Diamonds), SecondCardPlayed)
                 Assert.True(ActionCompleted)
                 ActionCompleted = False
             End Sub)
    End Sub

    <Fact>
    Public Sub CardsCapotAndEvenTricksAtTheEndOfADeal()
        Play(Sub(Form, Bot)
                 ' Each call sets the trick counts, zeroes both totals and returns what the
                 ' end-of-deal check added for South and North.
                 Dim Deal = Function(South As Byte, North As Byte) As Integer()
                                NumTricksWon(Players.South) = South : NumTricksWon(Players.North) = North : Scores(0, 0)
                                Run(Form, "CheckPointsDeal")
                                Return {GameScores(Players.South), GameScores(Players.North)}
                            End Function
                 ' Winning the majority of tricks, 7 to 5, is expected to give 10 for the cards.
                 Assert.Equal({10, 0}, Deal(7, 5))
                 ' Taking all twelve tricks is expected to give North 50.
                 Assert.Equal({0, 50}, Deal(0, 12))
                 ' Split tricks score nothing and leave the equal-hand line at the end of the log.
                 Assert.Equal({0, 0}, Deal(6, 6))
                 Assert.EndsWith("No score hand Equal." & vbCrLf, Bot.Log())
             End Sub)
    End Sub

    <Fact>
    Public Sub PiqueGoesOnceToTheElderAndRepiqueToEither()
        Play(Sub(Form, Bot)
                 ' South already has 30, but North is elder, so no pique is expected.
                 PiqueMade = False : Elder = Players.North : Scores(30, 0)
                 Run(Form, "CheckPique")
                 Assert.Equal(30, GameScores(Players.South))
                 Elder = Players.South
                 ' The second call must not score again, so South goes from 30 to 60 only once.
                 Run(Form, "CheckPique")
                 Run(Form, "CheckPique")
                 Assert.Equal(60, GameScores(Players.South))
                 Assert.True(Bot.Said("you score 30 points for Pique"))

                 ' RepiqueMade is cleared so the two calls below show it is scored once, 30 rising
                 ' to 90.
                 RepiqueMade = False : Scores(0, 30)
                 Run(Form, "CheckRepique")
                 Run(Form, "CheckRepique")
                 Assert.Equal(90, GameScores(Players.North))
             End Sub)
    End Sub

    <Fact>
    Public Sub CarteBlancheIsAHandWithoutPictures()
        Play(Sub(Form, Bot)
                 ' The ace of spades and ten of hearts count as non-pictures, while North's jack
                 ' of clubs is a picture.
                 Give({C(Ranks.Ace, Suits.Spades), C(Ranks.Ten, Suits.Hearts)}, {C(Ranks.Jack, Suits.Clubs)})
                 Assert.True(Run(Form, "CheckCartBlanche", Players.South))
                 Assert.False(Run(Form, "CheckCartBlanche", Players.North))
             End Sub)
    End Sub

    <Fact>
    Public Sub TheSixthDealEndsInAWinALossOrADraw()
        Play(Sub(Form, Bot)
                 ' The hands are fixed and the Bot plays South the same way each time, so equal
                 ' start scores give the same gains on every call.
                 Dim LastDeal = Function(South As Integer, North As Integer) As Integer()
                                    Give(Enumerable.Range(1, 12).ToArray(), Enumerable.Range(21, 12).ToArray())
                                    ' Setting NumDeals to 6 makes this deal the last of the game.
                                    NumTricksWon(Players.South) = 0 : NumTricksWon(Players.North) = 0 : NumDeals = 6 : Scores(South, North)
                                    Dealer = Players.South : Elder = Players.North
                                    Run(Form, "PlayFirstCardN")
                                    Run(Form, "PlayingHand")
                                    Return {GameScores(Players.South) - South, GameScores(Players.North) - North}
                                End Function
                 ' South's large lead must end in the win message and show the New Game button.
                 LastDeal(1000, 1)
                 Assert.True(Bot.Said("well done, you won this game"))
                 Assert.True(Form.BtnNewGame.Visible)
                 LastDeal(1, 1000)
                 Assert.True(Bot.Said("you lost this game"))
                 ' Starting each side at 500 plus the other's gain from this deal makes both
                 ' totals 500 + g0 + g1, which forces a draw.
                 Dim Gained As Integer() = LastDeal(500, 500)
                 ' Messages are cleared so the draw check sees only the final deal's texts.
                 Bot.Messages.Clear()
                 LastDeal(500 + Gained(1), 500 + Gained(0))
                 Assert.True(Bot.Said("This game is a draw"))
                 ' Reload reads the saved values back, and Play deleted the settings folder at the
                 ' start, so the counts 1 and 2 come from these four deals alone.
                 Settings.Reload()
                 Assert.Equal({1L, 2L}, {Settings.NGWP, Settings.NGWN})
             End Sub)
    End Sub
End Class
