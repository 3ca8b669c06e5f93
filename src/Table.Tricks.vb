' Plays out the twelve tricks of a deal and applies Piquet's trick scoring around them.
' PlayingHand plays the first trick according to who dealt, then eleven more, each led by the
' previous winner. It calls CheckWinnerTrick after every trick to award it and refresh the labels,
' and CheckPointsDeal once all twelve are done. All the routines share the form's state: the Cards
' array indexed 1 to 32, FirstCardPlayed and SecondCardPlayed, FirstPlayer, TrickWinner, and
' NumTricksWon and GameScores indexed by Players. CheckRepique runs before the first card,
' CheckPique after every trick, and each pays a bonus only while the opponent's score is still
' zero.
Imports PiquetIV.ModVarsSetUpFuntions

Partial Public Class Table
    Inherits System.Windows.Forms.Form

    ''' <summary>
    ''' Decides the trick from the two cards: the leader (FirstPlayer) wins unless the follower
    ''' played the same suit with a higher Value, so FirstCardPlayed must hold the lead card and
    ''' SecondCardPlayed the reply. The winner gets 1 added to NumTricksWon and 1 to GameScores, and
    ''' both labels for tricks taken are refreshed at the end.
    ''' </summary>
    Private Sub CheckWinnerTrick()
        '************************************************

        'REVISED FOR WON TRICK 1 SCORE WON TRICKS

        '************************************************

        If FirstPlayer = Players.South Then
            ' South led: with both cards in one suit, South keeps the trick only if the led card
            ' ranks higher; otherwise North's higher follow takes it.
            If Cards(FirstCardPlayed).TheSuit = Cards(SecondCardPlayed).TheSuit Then
                If Cards(FirstCardPlayed).Value > Cards(SecondCardPlayed).Value Then
                    ' TrickWinner and FirstPlayer are both set to the winner. TrickWinner steers
                    ' PlayingHand's next branch, and FirstPlayer tells the next call which of the
                    ' two cards is the lead.
                    TrickWinner = Players.South
                    'following line sets the new first player
                    FirstPlayer = Players.South
                    '****************************************************************************************

                    NumTricksWon(Players.South) += 1
                    UpdateStatus(My.Settings.Pname & " Scores 1 Won Trick", 1)
                    GameScores(Players.South) += 1
                    ' Tricks are summed across both players, so a total of 12 marks the last trick
                    ' of the deal, and its winner takes one extra point. Example: South 7, North
                    ' 4, South wins the twelfth; South's count becomes 8, the sum is 12, and South
                    ' gains 2 points for that trick.
                    If NumTricksWon(Players.South) + NumTricksWon(Players.North) = 12 Then
                        UpdateStatus(My.Settings.Pname & " Scores 1 Last Trick Won.", 1)
                        GameScores(Players.South) += 1
                    End If
                    ' Only the winner's game score label changes here.
                    LblPscore.Text = My.Settings.Pname & " Game Score " & GameScores(Players.South)
                Else
                    TrickWinner = Players.North
                    'following line sets the new first player
                    FirstPlayer = Players.North

                    '****************************************************************************************
                    NumTricksWon(Players.North) += 1
                    UpdateStatus(My.Settings.Nname & " Scores 1 Won Trick", 1)
                    GameScores(Players.North) += 1
                    If NumTricksWon(Players.South) + NumTricksWon(Players.North) = 12 Then
                        UpdateStatus(My.Settings.Nname & " Scores 1 Last Trick Won.", 1)
                        GameScores(Players.North) += 1
                    End If
                    LblNscore.Text = My.Settings.Nname & " Game Score " & GameScores(Players.North)
                End If
            Else
                ' The suits differ, so the follower did not follow suit and South, the leader,
                ' wins whatever the Values are.
                TrickWinner = Players.South
                '****************************************************************************************
                NumTricksWon(Players.South) += 1
                'following line sets the new first player
                FirstPlayer = Players.South
                UpdateStatus(My.Settings.Pname & " Scores 1 Won Trick", 1)
                GameScores(Players.South) += 1
                If NumTricksWon(Players.South) + NumTricksWon(Players.North) = 12 Then
                    UpdateStatus(My.Settings.Pname & " Scores 1 Last Trick Won.", 1)
                    GameScores(Players.South) += 1
                End If
                LblPscore.Text = My.Settings.Pname & " Game Score " & GameScores(Players.South)
            End If
        Else
            ' North led: the mirror of the South branch, so a higher first card now wins for North
            ' and a higher same-suit reply wins for South.
            If Cards(FirstCardPlayed).TheSuit = Cards(SecondCardPlayed).TheSuit Then
                If Cards(FirstCardPlayed).Value > Cards(SecondCardPlayed).Value Then
                    TrickWinner = Players.North
                    'following line sets the new first player
                    FirstPlayer = Players.North

                    '******************************************************************************

                    NumTricksWon(Players.North) += 1
                    UpdateStatus(My.Settings.Nname & " Scores 1 Won Trick", 1)
                    GameScores(Players.North) += 1
                    If NumTricksWon(Players.South) + NumTricksWon(Players.North) = 12 Then
                        UpdateStatus(My.Settings.Nname & " Scores 1 Last Trick Won.", 1)
                        GameScores(Players.North) += 1
                    End If
                    LblNscore.Text = My.Settings.Nname & " Game Score " & GameScores(Players.North)
                Else
                    TrickWinner = Players.South
                    NumTricksWon(Players.South) += 1
                    'following line sets the new first player
                    FirstPlayer = Players.South
                    '******************************************************************************
                    UpdateStatus(My.Settings.Pname & " Scores 1 Won Trick.", 1)
                    GameScores(Players.South) += 1
                    If NumTricksWon(Players.South) + NumTricksWon(Players.North) = 12 Then
                        UpdateStatus(My.Settings.Pname & " Scores 1 Last Trick Won.", 1)
                        GameScores(Players.South) += 1
                    End If
                    LblPscore.Text = My.Settings.Pname & " Game Score " & GameScores(Players.South)
                End If
            Else
                ' The suits differ, so North, as leader, takes the trick regardless of Value.
                TrickWinner = Players.North
                NumTricksWon(Players.North) += 1
                'following line sets the new first player
                FirstPlayer = Players.North
                UpdateStatus(My.Settings.Nname & " Scores 1 Won Trick." _
                , 1)
                GameScores(Players.North) += 1
                If NumTricksWon(Players.South) + NumTricksWon(Players.North) = 12 Then
                    UpdateStatus(My.Settings.Nname & " Scores 1 Last Trick Won.", 1)
                    GameScores(Players.North) += 1
                End If
                LblNscore.Text = My.Settings.Nname & " Game Score " & GameScores(Players.North)
            End If
        End If
        '******************************************************************************
        LblPlayerName.Text = My.Settings.Pname & " Tricks Taken " & NumTricksWon(Players.South)
        LblNorthName.Text = My.Settings.Nname & " Tricks Taken " & NumTricksWon(Players.North)
        ' Pique is checked after every trick so that trick points count toward the 30 it needs;
        ' the Carry On button is shown before DoEventAction is called.
        CheckPique()
        BtnCarryOn.Visible = True

        DoEventAction()
    End Sub
    ''' <summary>
    ''' Runs once after the twelfth trick. Capot (all 12 tricks to one side) is worth 40, and
    ''' separately whoever holds more tricks gets 10 for the cards. A capot therefore yields 50 on
    ''' top of the per-trick points. Example: 7 to 5 gives the 7 side 10.
    ''' </summary>
    Private Sub CheckPointsDeal()
        '*****************************************************************
        'ALL POINTS AWARDED HERE EXCEPT ANNOUNCEMENTS
        '*****************************************************************
        'score points for capot
        If NumTricksWon(Players.South) = 12 Then
            UpdateStatus(My.Settings.Pname & " Scores 40 for Capot.", 1)
            GameScores(Players.South) += 40
            LblPscore.Text = My.Settings.Pname & " Game Score " & GameScores(Players.South)
        ElseIf NumTricksWon(Players.North) = 12 Then
            UpdateStatus(My.Settings.Nname & " Scores 40 for Capot.", 1)
            GameScores(Players.North) += 40
            LblNscore.Text = My.Settings.Nname & " Game Score " & GameScores(Players.North)
        End If
        ' This is not an ElseIf of the capot test, so a side with 12 to 0 also scores these 10.
        If NumTricksWon(Players.South) > NumTricksWon(Players.North) Then
            UpdateStatus(My.Settings.Pname & " Scores 10 for the cards.", 1)
            GameScores(Players.South) += 10
            LblPscore.Text = My.Settings.Pname & " Game Score " & GameScores(Players.South)
        ElseIf NumTricksWon(Players.North) > NumTricksWon(Players.South) Then
            UpdateStatus(My.Settings.Nname & " Scores 10 for the cards.", 1)
            GameScores(Players.North) += 10
            LblNscore.Text = My.Settings.Nname & " Game Score " & GameScores(Players.North)
        End If
        ' A 6 to 6 split leaves both totals unchanged.
        If NumTricksWon(Players.South) = NumTricksWon(Players.North) Then
            UpdateStatus("No score hand Equal.", 1)
        End If
    End Sub
    ''' <summary>
    ''' The first trick is played before the loop and earns no lead point in this routine; the loop
    ''' then plays tricks 2 to 12, giving the 12 that CheckWinnerTrick and CheckPointsDeal count on.
    ''' CheckWinnerTrick reads FirstPlayer, which is not set here before the first trick, so it must
    ''' already name that trick's leader.
    ''' </summary>
    Private Sub PlayingHand()
        '*****************************************************************
        'deal has been made, now play the cards
        'once this routine is completed the results 

        'will be tallied up and point awarded.
        '*****************************************************************
        If Dealer = Players.North Then
            PrintScoreCardsPlayed(Players.South, 1)
            ' Repique is tested before any card of the deal is played.
            CheckRepique()
            SecondCardPlayed = GetCardPlayN()
            TheCards(SecondCardPlayed).Image = Cards(SecondCardPlayed).CardImage
            TheCards(SecondCardPlayed).Location = New Point(260, 200)
            TheCards(SecondCardPlayed).BringToFront()
            PlayCardDown()
            ' Moving the card to TheDeck takes it out of InHandOpponent, so position tests such as
            ' CheckCartBlanche's no longer see it in North's hand.
            Cards(SecondCardPlayed).Position = ModVarsSetUpFuntions.CardPosition.TheDeck
            Cards(SecondCardPlayed).Played = True
            SortNorthSuits()
            CheckWinnerTrick()
        Else
            PrintScoreCardsPlayed(Players.North, 1)
            CheckRepique()
            ' PlayersTurn and PlayingTheCards are raised while the player picks a card through
            ' DoEventAction, and PlayersTurn is lowered once that call returns.
            PlayersTurn = True
            PlayingTheCards = True
            TSGenInfo.Text = My.Settings.Pname & " click card you wish to play to lead."
            DoEventAction()
            PlayersTurn = False
            SortSouthSuits()
            CheckWinnerTrick()
        End If
        ' TrickWinner, left by the previous CheckWinnerTrick, decides who leads each of these
        ' eleven tricks.
        For loopcount As Short = 1 To 11
            'next routine decides who has won the previous trick - the winner of the trick leads.
            'if the winner is the player then he leads a card,
            'if winner of lead is opponent then he leads a card
            'and has scored a point.
            '*****************************************************************
            If TrickWinner = Players.South Then
                FirstPlayer = Players.South
                PlayersTurn = True
                PlayingTheCards = True
                TSGenInfo.Text = My.Settings.Pname & " click card to lead."
                DoEventAction()
                PlayersTurn = False

                ' The leader scores 1 for leading, on top of the 1 that CheckWinnerTrick gives the
                ' trick's winner.
                UpdateStatus(My.Settings.Pname & " Scores point card led.", 1)
                GameScores(Players.South) += 1
                LblPscore.Text = My.Settings.Pname & " Game Score " & GameScores(Players.South)
                SortSouthSuits()
                ' North replies into SecondCardPlayed, so CheckWinnerTrick treats South's card as
                ' the lead.
                SecondCardPlayed = GetCardPlayN()
                TheCards(SecondCardPlayed).Image = Cards(SecondCardPlayed).CardImage
                TheCards(SecondCardPlayed).Location = New Point(260, 200)
                TheCards(SecondCardPlayed).BringToFront()
                PlayCardDown()
                Cards(SecondCardPlayed).Position = ModVarsSetUpFuntions.CardPosition.TheDeck
                Cards(SecondCardPlayed).Played = True
                SortNorthSuits()
                CheckWinnerTrick()
            Else
                FirstPlayer = Players.North
                ' North leads, so its card goes into FirstCardPlayed and the player's reply
                ' follows.
                FirstCardPlayed = GetCardPlayN()
                Cards(FirstCardPlayed).Played = True
                TheCards(FirstCardPlayed).Image = Cards(FirstCardPlayed).CardImage
                TheCards(FirstCardPlayed).Location = New Point(260, 200)
                TheCards(FirstCardPlayed).BringToFront()

                PlayCardDown()
                Cards(FirstCardPlayed).Position = ModVarsSetUpFuntions.CardPosition.TheDeck
                Cards(FirstCardPlayed).Played = True
                '***************************   claim trick   *********************
                UpdateStatus(My.Settings.Nname & " Scores point card led.", 1)
                GameScores(Players.North) += 1
                LblNscore.Text = My.Settings.Nname & " Game Score " & GameScores(Players.North)
                SortNorthSuits()
                PlayersTurn = True
                PlayingTheCards = True
                TSGenInfo.Text = My.Settings.Pname & " click card you wish to play."
                DoEventAction()
                PlayersTurn = False
                SortSouthSuits()
                CheckWinnerTrick()
            End If
        Next
        CheckPointsDeal()
        ' A game runs six deals: while NumDeals is below 6 the Deal button is offered again,
        ' otherwise the totals decide the game.
        If NumDeals < 6 Then
            GameStarted = True
            BtnDealCards.Visible = True
            BtnDealCards.BringToFront()
            BtnDealCards.Enabled = True
            BtnDealCards.Focus()
            TSGenInfo.Text = My.Settings.Pname & " click Deal for next Hand."
        Else
            ' The three tests are exclusive. Only a win or a loss bumps the saved tally NGWP or
            ' NGWN; a draw only shows a message.
            If GameScores(Players.South) = GameScores(Players.North) Then
                MessageBox.Show("This game is a draw as you both scored the same number of points.", "Drawn Game", MessageBoxButtons.OK, MessageBoxIcon.Information, MessageBoxDefaultButton.Button1)
            End If
            If GameScores(Players.South) > GameScores(Players.North) Then
                MessageBox.Show(My.Settings.Pname & " well done, you won this game and the win has been added to the statistics.", "Congratulations", MessageBoxButtons.OK, MessageBoxIcon.Information, MessageBoxDefaultButton.Button1)
                ' Settings are saved straight away so the updated tally is persisted.
                My.Settings.NGWP += 1
                My.Settings.Save()
            End If
            If GameScores(Players.South) < GameScores(Players.North) Then
                MessageBox.Show(My.Settings.Pname & " unfortunately, you lost this game and your opponent's win has been added to the statistics.", "Better Luck Next Time", MessageBoxButtons.OK, MessageBoxIcon.Information, MessageBoxDefaultButton.Button1)
                My.Settings.NGWN += 1
                My.Settings.Save()
            End If
            ' GameStarted goes False only here at game end; between deals it is set True.
            GameStarted = False
            BtnNewGame.Visible = True
            BtnNewGame.Enabled = True
            BtnNewGame.BringToFront()
            BtnDealCards.Enabled = True
            BtnDealCards.Focus()
            TSGenInfo.Text = My.Settings.Pname & " click New Game or Exit menu."
        End If
    End Sub
    ''' <summary>
    ''' Returns False as soon as the chosen hand holds a Jack, Queen or King, and True otherwise.
    ''' South's hand is the cards at InHandPlayer and North's the cards at InHandOpponent, scanned
    ''' over indexes 1 to 32. A Who other than South or North skips both loops and gives True.
    ''' </summary>
    Private Function CheckCartBlanche(ByVal Who As Players) As Boolean

        '*************************************************************************************
        Select Case Who
            Case Players.South
                Dim Count As Short

                For Count = 1 To 32
                    If Cards(Count).Position = ModVarsSetUpFuntions.CardPosition.InHandPlayer Then
                        If Cards(Count).Value = Ranks.Jack Or Cards(Count).Value = _
                        Ranks.Queen Or Cards(Count).Value = Ranks.King Then
                            'say card cannot be taken for Quatorze
                            Return False
                        End If
                    End If
                Next
            Case Players.North
                Dim Count As Short
                For Count = 1 To 32
                    If Cards(Count).Position = ModVarsSetUpFuntions.CardPosition.InHandOpponent Then
                        If Cards(Count).Value = Ranks.Jack Or Cards(Count).Value = _
                        Ranks.Queen Or Cards(Count).Value = Ranks.King Then
                            'say card cannot be taken for Quatorze
                            Return False
                        End If
                    End If
                Next
        End Select
        Return True
    End Function
    ''' <summary>
    ''' Only the Elder can score Pique: 30 extra once their score reaches 30 while the opponent's is
    ''' still 0. After that, PiqueMade blocks any repeat. Example: South is elder at 31 to 0 and
    ''' goes to 61.
    ''' </summary>
    Public Sub CheckPique()
        '*************************************************************************************
        If GameScores(Players.South) > 0 And GameScores(Players.North) > 0 Then Exit Sub
        If PiqueMade Then Exit Sub
        Select Case Elder
            Case Players.South
                If GameScores(Players.South) >= 30 And GameScores(Players.North) = 0 Then
                    UpdateStatus(My.Settings.Pname & " Scores: 30 Pique.", 1)
                    GameScores(Players.South) += 30
                    LblPscore.Text = My.Settings.Pname & " Game Score: " & GameScores(Players.South)
                    MessageBox.Show(My.Settings.Pname & " you score 30 points for Pique, scoring 30 points before opponent scores a point.", "Pique", MessageBoxButtons.OK, MessageBoxIcon.Information, MessageBoxDefaultButton.Button1)
                    PiqueMade = True
                End If
            Case Players.North
                If GameScores(Players.North) >= 30 And GameScores(Players.South) = 0 Then
                    UpdateStatus(My.Settings.Nname & " Scores: 30 Pique.", 1)
                    GameScores(Players.North) += 30
                    LblNscore.Text = My.Settings.Nname & " Game Score: " & GameScores(Players.North)
                    MessageBox.Show(My.Settings.Nname & " scores 30 points for Pique, scoring 30 points before opponent scores a point.", "Pique", MessageBoxButtons.OK, MessageBoxIcon.Information, MessageBoxDefaultButton.Button1)
                    PiqueMade = True
                End If

        End Select

    End Sub
    ''' <summary>
    ''' Like Pique but open to either side and worth 60. Once one side is paid, its score is above
    ''' 0, so the second test cannot also pass. Example: North 30, South 0 gives North 90.
    ''' </summary>
    Public Sub CheckRepique()
        '*************************************************************************************
        If GameScores(Players.South) > 0 And GameScores(Players.North) > 0 Then Exit Sub
        If RepiqueMade Then Exit Sub
        If GameScores(Players.South) >= 30 And GameScores(Players.North) = 0 Then
            UpdateStatus(My.Settings.Pname & " Scores: 60 Repique.", 1)
            GameScores(Players.South) += 60
            LblPscore.Text = My.Settings.Pname & " Game Score: " & GameScores(Players.South)
            MessageBox.Show(My.Settings.Pname & " you score 60 points for Repique, scoring 30 points before opponent scores a point.", "Repique", MessageBoxButtons.OK, MessageBoxIcon.Information, MessageBoxDefaultButton.Button1)
            RepiqueMade = True
        End If
        If GameScores(Players.North) >= 30 And GameScores(Players.South) = 0 Then
            UpdateStatus(My.Settings.Nname & " Scores: 60 Repique.", 1)
            GameScores(Players.North) += 60
            LblNscore.Text = My.Settings.Nname & " Game Score: " & GameScores(Players.North)
            MessageBox.Show(My.Settings.Nname & " scores 60 points for Repique, scoring 30 points before opponent scores a point.", "Repique", MessageBoxButtons.OK, MessageBoxIcon.Information, MessageBoxDefaultButton.Button1)
            RepiqueMade = True
        End If
    End Sub
    ''' <summary>
    ''' Runs South's declaration checks in order: point, sequence, then quatorze, each only when its
    ''' ToBeMade flag for South is set.
    ''' </summary>
    Private Sub CheckSouthDeclarations()
        '*************************************************************************************
        Dim NumInSuit As Byte
        ' For the point, South's cards still in hand in the longest suit are counted and the count
        ' is passed to PrintScoresPoints. NumInSuit starts at 0 and only one Case runs, so it
        ' holds that one suit's count; a suit value outside the four cases skips the call.
        If PointToBeMade(Players.South) Then
            Select Case (FindLongestSuit(Players.South))
                Case ModVarsSetUpFuntions.Suits.Diamonds
                    For loopcount As Short = 1 To 32
                        If Cards(loopcount).Position = ModVarsSetUpFuntions.CardPosition.InHandPlayer Then
                            If Cards(loopcount).TheSuit = Suits.Diamonds Then
                                NumInSuit += 1
                            End If
                        End If
                    Next
                    PrintScoresPoints(Players.South, NumInSuit)
                Case ModVarsSetUpFuntions.Suits.Clubs
                    For loopcount As Short = 1 To 32
                        If Cards(loopcount).Position = ModVarsSetUpFuntions.CardPosition.InHandPlayer Then
                            If Cards(loopcount).TheSuit = Suits.Clubs Then
                                NumInSuit += 1
                            End If
                        End If
                    Next
                    PrintScoresPoints(Players.South, NumInSuit)
                Case ModVarsSetUpFuntions.Suits.Hearts
                    For loopcount As Short = 1 To 32
                        If Cards(loopcount).Position = ModVarsSetUpFuntions.CardPosition.InHandPlayer Then
                            If Cards(loopcount).TheSuit = Suits.Hearts Then
                                NumInSuit += 1
                            End If
                        End If
                    Next
                    PrintScoresPoints(Players.South, NumInSuit)
                Case ModVarsSetUpFuntions.Suits.Spades
                    For loopcount As Short = 1 To 32
                        If Cards(loopcount).Position = ModVarsSetUpFuntions.CardPosition.InHandPlayer Then
                            If Cards(loopcount).TheSuit = Suits.Spades Then
                                NumInSuit += 1
                            End If
                        End If
                    Next
                    PrintScoresPoints(Players.South, NumInSuit)
            End Select
        End If
        If SeqToBeMade(Players.South) Then
            CheckOtherSequenceP()
        End If
        If QuatorzeToBeMade(Players.South) Then
            'the declaration showing if quatorze was taken is printed 
            'jackcardfront.panel in the routine, scores are incremented and printed, variables are tidied
            CheckQuatorzePlayerTwo()
        End If
    End Sub
    ''' <summary>
    ''' North's counterpart of the South checks, with the point worked out inside
    ''' GetThePointsNorthTwo rather than counted here.
    ''' </summary>
    Private Sub CheckNorthDeclarations()
        '*************************************************************************************
        If PointToBeMade(Players.North) Then
            GetThePointsNorthTwo()
        End If
        If SeqToBeMade(Players.North) Then
            CheckOtherSequenceN()
            'this record checks the cards from the announcement of the sequence - must match 
            'consecutively all together and late comers are not allowed.
            'this routine scores 20 for a sequence of 3 i.e. a tierce
            'with an extra 10 for a sequence of 4 i.e. a quart and extra 30 for a 
            'sequence of 5 i.e. a quint - that is the max anticipated as there would be
            'two sequences declared for a queue and a ten and both sequences could be quinte
        End If
        If QuatorzeToBeMade(Players.North) Then
            'the declaration showing if quatorze was taken is printed 
            'jackcardfront.panel in the routine, scores are incremented and printed, variables are tidied
            CheckQuatorzeNTwo()
        End If
    End Sub
End Class
