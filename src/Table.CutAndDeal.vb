Partial Public Class Table
    Inherits System.Windows.Forms.Form

    '***************************************************************************************
    '* UPDATES ON VERSION 3
    '*Dealing changed so northern selects cards to be discarded.
    '*mias changed to give points in case of piquet and repiquet
    '*tricks won can only be won by 6,7,8,9 of a suit
    '* if player 1 led player 2 may play the opposite suit
    '*if player 2 led player 1 may play the opposite suit
    '*if this is not possible then player1 and player 2 must follow suit and play the opposite suit
    '*if  player 1 and player two cannot do this they should play the highest card of the suit played
    '*In case of players not playing above card they can play a trump
    '*In case of players  playing a trump then 6,7,8,9 of trump are playable
    '*In case of player two unable to follow suit and can play a trump, any trump played will win
    '*If two trumps are played, highest one wins
    '* Program finds highest suit
    '* Program chooses which cards to look at and lay for points like p v p
    '* Program discards on the same principle
    '* If the Elder (player) leads and plays a card, the Dealer (computer) may select from 6,7,8, or 9
    '* Dealer will play its cards accordingly
    '* Computer to decide if it wins trick. The 6,7,8 or 9 winning the trick should be selected.
    '* The computer will always play the 9 if following has to be done in conjunction with lead.
    '*Code has been wrtten to for the computer play the 8,7, or 6 of trump if a lower card is played.This follows what an experienced player may do
    '***************************************************************************************
    Private Sub SelectCardsN()

        'North selects cards to be discarded
        Dim NumQ, NumK, NumJ, NumA As Byte, I As Int16
        Dim K, CardsToDiscardN As Byte
        Dim TheLongSuit As Suits
        Dim NIn, SideJack, SideKing, SideQueen As Boolean
        ' As dealer North discards as many cards as the talon still holds. As elder it always aims
        ' for five.
        K = 0

        'Code for Selecting Cards.
        'TheStrategy, Dealer varible
        'Try to keep Kings, Queens and Jacks if 2 of one type
        'Aces keep anyway, to absolute minimum break long suits
        'Discard Kings, Queens and Jacks if only 1 Kings,Queen or Jack dealt.
        'Besides Ace, Kings and Quenns and Jacks disard lowest cards.
        'Kill jacks if 1 dealt to break long suit. Reason for not keeping jacks of side suits because of limited playing power of J
        'Queen in trump suit receives priority discard if long suit has to be broken over the king unless Q/K/J combination.
        'Use these cards for the trump suit( or any long suit). Must keep with master trumps.
        'Called to be played as trealls

        SideKing = False

        NIn = False

        SideQueen = False
        SideJack = False
        NumK = 0
        NumQ = 0
        NumJ = 0
        NumA = 0

        'Did for the computer. The Dealer.
        If Dealer = Players.North Then
            'Talon dealt so discard this number
            CardsToDiscardN = NumTalon
        Else
            'Dealer Elder Dealt so discard always five
            CardsToDiscardN = 5
        End If
        TheLongSuit = FindLongestSuit(Players.North)

        ' With no long suit, only Kings, Queens and Jacks held singly can go, then sevens, eights
        ' and nines. Aces, tens and sixes are never discarded, so fewer than CardsToDiscardN cards
        ' may be discarded.
        If TheLongSuit = Suits.NoSuit Then 'No Long Suit 
            'Count number of Kings, Queens, Jacks and Aces
            For I = 1 To 32
                If Cards(I).Position = CardPosition.InHandOpponent Then
                    If Cards(I).Value = Ranks.Ace Then
                        NumA = NumA + 1
                    End If
                    If Cards(I).Value = Ranks.King Then
                        NumK = NumK + 1
                    End If
                    If Cards(I).Value = Ranks.Queen Then
                        NumQ = NumQ + 1
                    End If
                    If Cards(I).Value = Ranks.Jack Then
                        NumJ = NumJ + 1
                    End If
                End If
            Next I
            'If 2 Aces keep them
            If NumA >= 2 Then
                NIn = True
            End If
            'If more than one, keep King, Queen, Jack
            If NumK >= 2 Then
                SideKing = True
            End If
            If NumQ >= 2 Then
                SideQueen = True
            End If
            If NumJ >= 2 Then
                SideJack = True
            End If
            K = 0 'Number of cards discarded
            'Do if 1 dealt
            For I = 1 To 32
                'Call the rest discarded
                If Cards(I).Position = CardPosition.InHandOpponent Then
                    If Cards(I).Value = Ranks.King And SideKing = False Then
                        Cards(I).Position = CardPosition.DiscardedN
                        K = K + 1
                        If K = CardsToDiscardN Then Exit For
                    End If
                    If Cards(I).Value = Ranks.Queen And SideQueen = False Then
                        Cards(I).Position = CardPosition.DiscardedN
                        K = K + 1
                        If K = CardsToDiscardN Then Exit For
                    End If
                End If
                If Cards(I).Position = CardPosition.InHandOpponent Then
                    If Cards(I).Value = Ranks.Jack And SideJack = False Then
                        Cards(I).Position = CardPosition.DiscardedN
                        K = K + 1
                        If K = CardsToDiscardN Then Exit For
                    End If
                End If
                If Cards(I).Position = CardPosition.InHandOpponent Then
                    If Cards(I).Value = Ranks.Seven Then
                        Cards(I).Position = CardPosition.DiscardedN
                        K = K + 1
                        If K = CardsToDiscardN Then Exit For
                    End If
                End If
                If Cards(I).Position = CardPosition.InHandOpponent Then
                    If Cards(I).Value = Ranks.Eight Then
                        Cards(I).Position = CardPosition.DiscardedN
                        K = K + 1
                        If K = CardsToDiscardN Then Exit For
                    End If
                End If
                If Cards(I).Position = CardPosition.InHandOpponent Then
                    If Cards(I).Value = Ranks.Nine Then
                        Cards(I).Position = CardPosition.DiscardedN
                        K = K + 1
                        If K = CardsToDiscardN Then Exit For
                    End If
                End If

            Next I

            Dim C As Int16
            Dim J As Int16
            C = 300
            J = 0
            'Lay out the discarded cards.
            For I = 1 To 32
                ' Discards are fanned left to right from x = 300 at y = 152, 20 pixels apart, so
                ' five discards end at x = 380.
                If Cards(I).Position = CardPosition.DiscardedN Then
                    TheCards(I).Location = New Point(C, 152)
                    TheCards(I).BringToFront()
                    CardSndSlow()
                    C = C + 20
                    J = J + 1
                End If
            Next I
            ' Repacks the remaining hand so the gaps left by the discards close before the talon
            ' cards join it.
            SortNorthSuits()
            'Now discard lead cards to make it up to full pack
            For I = 1 To 32
                If Cards(I).Position = CardPosition.Talon Then
                    Cards(I).Position = CardPosition.InHandOpponent 'Now northern discarded can never get these back. But true to realife as not seeing these cards as it.
                    NumTalon = NumTalon - 1
                    K = K - 1
                    LblTalon.Text = "Talon:-" & NumTalon
                    If K = 0 Then Exit For
                End If
            Next I
            ' Lays the hand out again so the drawn cards, which were talon cards, take their place
            ' face down.
            SortNorthSuits()
        Else

            Dim J As Byte
            J = 0
            ' In this branch SideKing, SideQueen and SideJack are still False, so every King,
            ' Queen and Jack outside the long suit is a candidate. No card of the long suit is
            ' ever discarded here.
            For I = 1 To 32
                If Cards(I).Position = CardPosition.InHandOpponent Then
                    If Cards(I).Value = Ranks.King And SideKing = False And Cards(I).TheSuit <> TheLongSuit Then
                        Cards(I).Position = CardPosition.DiscardedN
                        J = J + 1
                        If J = CardsToDiscardN Then Exit For
                    End If
                    If Cards(I).Value = Ranks.Queen And SideQueen = False And Cards(I).TheSuit <> TheLongSuit Then
                        Cards(I).Position = CardPosition.DiscardedN
                        J = J + 1
                        If J = CardsToDiscardN Then Exit For
                    End If
                    If Cards(I).Value = Ranks.Jack And SideJack = False And Cards(I).TheSuit <> TheLongSuit Then
                        Cards(I).Position = CardPosition.DiscardedN
                        J = J + 1
                        If J = CardsToDiscardN Then Exit For
                    End If
                End If

                If Cards(I).Position = CardPosition.InHandOpponent Then
                    If Cards(I).Value = Ranks.Seven And Cards(I).TheSuit <> TheLongSuit Then
                        Cards(I).Position = CardPosition.DiscardedN
                        J = J + 1
                        If J = CardsToDiscardN Then Exit For
                    End If
                End If
                If Cards(I).Position = CardPosition.InHandOpponent Then
                    If Cards(I).Value = Ranks.Eight And Cards(I).TheSuit <> TheLongSuit Then
                        Cards(I).Position = CardPosition.DiscardedN
                        J = J + 1
                        If J = CardsToDiscardN Then Exit For
                    End If
                End If
                If Cards(I).Position = CardPosition.InHandOpponent Then
                    If Cards(I).Value = Ranks.Nine And Cards(I).TheSuit <> TheLongSuit Then
                        Cards(I).Position = CardPosition.DiscardedN
                        J = J + 1
                        If J = CardsToDiscardN Then Exit For
                    End If
                End If
            Next I

            Dim C, S As Int16
            C = 300
            S = 0
            'Set new files discarded
            For I = 1 To 32
                ' Same layout as the discards in the no-long-suit branch: from x = 300, 20 pixels
                ' apart.
                If Cards(I).Position = CardPosition.DiscardedN Then
                    TheCards(I).Location = New Point(C, 152)
                    TheCards(I).BringToFront()
                    CardSndSlow()
                    NumTalon = NumTalon - 1
                    LblTalon.Text = "Talon: " & NumTalon
                    ' Hides the talon label once it is empty.
                    If NumTalon = 0 Then LblTalon.Visible = False
                    C = C + 20
                    S = S + 1
                End If
            Next I
            SortNorthSuits()
            J = 0
            ' Takes one talon card for each discarded card, counting S down. In this branch
            ' NumTalon was already reduced while the discards were laid out above.
            For I = 1 To 32
                If Cards(I).Position = CardPosition.Talon Then
                    Cards(I).Position = CardPosition.InHandOpponent 'Now northern discarded can never get these back. But true to realife as not seeing these cards as it.
                    S = S - 1
                    If S = 0 Then Exit For
                End If
            Next I
            ' Lays the hand out again so the drawn cards take their place face down.
            SortNorthSuits()
        End If

    End Sub
    ''' <summary>
    ''' The elder discards before the dealer in both branches, so the dealer draws from what the
    ''' elder left. As dealer, North sizes its discard from NumTalon, which is only right after the
    ''' player has drawn.
    ''' </summary>
    Private Sub DiscardingCards(ByVal TheElder As Players)

        'Discards from Elder for repique and Discards from Dealer for first deal. This sub used from North/PlayerScreen.
        If TheElder = Players.South Then
            TSGenInfo.Text = My.Settings.Pname & " select cards to discard. Min. 1. Deselect using button here-."
            PlayersTurn = True
            Selecting = True
            DoEventAction()
            TSGenInfo.Text = My.Settings.Pname & " your opponent will now select cards to discard."

            SelectCardsN()


            PauseIt()
        Else
            TSGenInfo.Text = My.Settings.Pname & " your opponent will now select cards to discard."
            SelectCardsN()
            TSGenInfo.Text = My.Settings.Pname & " select cards to discard. Min. 1. Deselect using button here-."
            PlayersTurn = True
            Selecting = True
            ActionCompleted = False
            DoEventAction()
        End If

    End Sub

    ''' <summary>
    ''' Stacks all 32 cards face down and waits in DoEventAction for the player to click the pack.
    ''' </summary>
    Private Sub SetUpCut()
        Dim TheY, TheX As Int16
        TheY = 295
        TheX = 270
        Dim I As Int16

        For I = 1 To 32
            Cards(I).Position = CardPosition.TheDeck
            TheCards(I).Location = New Point(TheX, TheY)
            TheCards(I).Visible = True
            TheCards(I).BringToFront()
            ' TheX and TheY are Int16, so subtracting 0.75 rounds back to a whole number. 270 -
            ' 0.75 = 269.25 becomes 269, so each card steps one pixel up and left, and the 32
            ' cards run from (270, 295) to (239, 264).
            TheX = TheX - 0.75
            TheY = TheY - 0.75
            TheCards(I).Image = My.Resources.Back
            Card.BorderStyle = BorderStyle.None
            Card.BackColor = Color.Black
        Next I
        TSGenInfo.Text = My.Settings.Pname & " click cards above for Dealer. Highest Card will Deal."
        PlayersTurn = True
        GettingDealer = True
        ActionCompleted = False
        DoEventAction()
        DelayMS = My.Settings.Speed
    End Sub

    Private Sub GetDealer()
        'Players, selects a card Players dealing North Now selects from face up cards. UPDATED in version 3.
        Dim X As Int16
        Dim Y As Int16
        X = 0
        Y = 0
        Randomize()
        ' The player's cut card is shown at (300, 450) and North's at (300, 100).
        X = GetRandomNumber(1, 32)
        TheCards(X).Image = Cards(X).CardImage
        TheCards(X).Location = New Point(300, 450)
        TheCards(X).BringToFront()
        PlayersTurn = False
        GettingDealer = False
        PlayCardDown()
        PauseIt()
        Do
            ' Draws again until North's card differs in rank from the player's, so the cut can
            ' never tie. This also keeps Y from being the same card as X.
            Y = GetRandomNumber(1, 32)
        Loop While Cards(X).Value = Cards(Y).Value
        TheCards(Y).Image = Cards(Y).CardImage
        TheCards(Y).Location = New Point(300, 100)
        TheCards(Y).BringToFront()
        PlayCardDown()
        PauseIt()
        Dim I As Int16
        For I = 1 To 32
            ' Hides every card except the two cut cards.
            If (I <> Y) And (I <> X) Then
                TheCards(I).Visible = False
            End If
        Next
        ' Compares Ranks values directly, so whoever holds the card with the higher Ranks value
        ' deals.
        If Cards(X).Value > Cards(Y).Value Then
            Dealer = Players.South
            Elder = Players.North
            LblNorthName.Text = My.Settings.Nname & " Elder."
            LblPlayerName.Text = My.Settings.Pname & " Dealer."
            TSGenInfo.Text = My.Settings.Pname & " you won cut and Deal." & My.Settings.Nname & " discards and declares first."
        Else
            Dealer = Players.North
            Elder = Players.South
            LblPlayerName.Text = My.Settings.Pname & " Elder"
            LblNorthName.Text = My.Settings.Nname & " Dealer."
            TSGenInfo.Text = My.Settings.Pname & "  " & My.Settings.Nname & " won cut and deal.You will discard and declare first."
        End If
        ' Holds the cut result on screen 750 longer than the normal delay, then puts the user's
        ' speed back.
        DelayMS = My.Settings.Speed + 750
        PauseIt()
        DelayMS = My.Settings.Speed
        GettingDealer = False

    End Sub

    Private Sub GetDealerGameOn()
        ' Swaps the dealer every round after the first, so Elder is always the other player.
        If Dealer = Players.South Then
            Dealer = Players.North
            Elder = Players.South
            LblPlayerName.Text = My.Settings.Pname & " Elder"
            LblNorthName.Text = My.Settings.Nname & " Dealer."
            TSGenInfo.Text = My.Settings.Pname & "  " & My.Settings.Nname & " won cut and deal.You will discard and declare first."
        Else
            Dealer = Players.South
            Elder = Players.North
            LblNorthName.Text = My.Settings.Nname & " Elder."
            LblPlayerName.Text = My.Settings.Pname & " Dealer."
            TSGenInfo.Text = My.Settings.Pname & " you won cut and Deal." & My.Settings.Nname & " discards and declares first."
        End If

    End Sub

    Private Sub DealCards()

        StatusArea.Clear()
        Dim I As Int16
        ' Index 1 is the player and index 2 is North. These are cleared before every deal so
        ' nothing carries over from the last round.
        For I = 1 To 2
            CardPipValues(I) = 0
            HighestCardSequence(I) = Ranks.NoRank
            NumQuatorzeMade(I) = 0
            NumSequenceMade(I) = 0
            NumTricksWon(I) = 0
            SuitPoints(I) = Suits.NoSuit
            TheSeqSuit(I) = Suits.NoSuit
            SeqToBeMade(I) = False
            PointToBeMade(I) = False
            QuatorzeToBeMade(I) = False
            ValSequenceNorth(I) = 0
            ValQuatorze(I) = Ranks.NoRank
        Next I
        CheckPoints = False
        CheckSequence = False
        CheckQuatorze = False
        NumPointsMade(Players.South) = 0
        NumPointsMade(Players.North) = 0
        PlayingTheCards = False
        FirstPlayer = Players.NoPlayer
        FirstCardPlayed = 0
        SecondCardPlayed = 0
        FirstTime = False
        GettingDealer = False
        LastClickedSeq = 0
        PlayersTurn = False
        PiqueMade = False
        RepiqueMade = False
        TrickWinner = Players.NoPlayer
        Selecting = False
        ' Only the first round runs the cut and zeroes the game scores. Later rounds swap the
        ' dealer instead.
        If GameStarted = False Then
            NumDeals = 1
            GameStarted = True
            TSGenInfo.Text = My.Settings.Pname & " click the pack to decide who will deal."
            SetUpCut()
            ' Turns every card back over and hides it after the cut, so the deal starts from a
            ' full face-down deck.
            For I = 1 To 32
                TheCards(I).Visible = False
                Cards(I).Position = CardPosition.TheDeck
                TheCards(I).Image = My.Resources.Back
            Next I
            LblDealNum.Text = "Round " & NumDeals & " of Six."
            GameScores(Players.South) = 0
            GameScores(Players.North) = 0
            ' These labels read Dealer as it stands once the cut has finished.
            If Dealer = Players.South Then
                LblPlayerName.Text = My.Settings.Pname & " Dealer."
            Else
                LblPlayerName.Text = My.Settings.Pname & " Elder."
            End If
            If Dealer = Players.North Then
                LblNorthName.Text = My.Settings.Nname & " Dealer."
            Else
                LblNorthName.Text = My.Settings.Nname & " Elder."
            End If
            LblPscore.Text = My.Settings.Pname & " Game Score: " & GameScores(Players.South)
            LblNscore.Text = My.Settings.Nname & " Game Score: " & GameScores(Players.North)
            TSGenInfo.Text = My.Settings.Pname & " The cards are being dealt"
            ActualDeal(Dealer)
        Else
            For I = 1 To 32
                TheCards(I).Visible = False
                Cards(I).Position = CardPosition.TheDeck
                TheCards(I).Image = My.Resources.Back
            Next I
            NumDeals += 1
            LblDealNum.Text = "Round " & NumDeals & " of Six."
            LblPlayerName.Text = My.Settings.Pname
            LblNorthName.Text = My.Settings.Nname
            GetDealerGameOn()
            If Dealer = Players.South Then
                LblPlayerName.Text = My.Settings.Pname & " Dealer."
            Else
                LblPlayerName.Text = My.Settings.Pname & " Elder."
            End If
            If Dealer = Players.North Then
                LblNorthName.Text = My.Settings.Nname & " Dealer."
            Else
                LblNorthName.Text = My.Settings.Nname & " Elder."
            End If

            TSGenInfo.Text = My.Settings.Pname & " The cards are being dealt"
            ActualDeal(Dealer)
        End If
    End Sub

    Private Sub SortNorthSuits()
        'One problem; 2 pakcs up and down,so stays visible for 3 seconds. 
        Dim X, Y, I As Int16
        X = 5
        Y = 50
        For I = 1 To 32
            ' Every North card gets the back image, so North's hand is never shown face up. Cards
            ' step 5 pixels right from x = 5, so twelve cards run to x = 60.
            If Cards(I).Position = CardPosition.InHandOpponent Then
                TheCards(I).Image = My.Resources.Back
                TheCards(I).Location = New Point(X, Y)
                TheCards(I).BringToFront()
                X = X + 5
            End If
        Next I

    End Sub
    Private Sub SendGetCardSouth()

        ' A delay of 5 makes the four-step move from the pack to the hand quick. The user's speed
        ' is restored at the end.
        DelayMS = 5
        Dim X As Int16
        X = 0
        X = GetSingleCard()
        ' Position is set before the move so that SortSouthSuits includes the new card.
        Cards(X).Position = CardPosition.InHandPlayer
        TheCards(X).Location = New Point(330, 290)
        TheCards(X).Visible = True
        TheCards(X).BringToFront()
        PauseIt()
        TheCards(X).Location = New Point(270, 390)
        TheCards(X).Visible = True
        TheCards(X).BringToFront()
        PauseIt()
        TheCards(X).Location = New Point(220, 470)
        TheCards(X).Visible = True
        TheCards(X).BringToFront()
        PauseIt()
        TheCards(X).Location = New Point(170, 480)
        TheCards(X).Visible = True
        TheCards(X).BringToFront()
        PauseIt()
        CardSndSlow()
        SortSouthSuits()
        DelayMS = My.Settings.Speed
    End Sub

    Private Sub SendGetCardNorth()

        DelayMS = 5
        Dim X As Int16
        X = 0
        X = GetSingleCard()
        ' Position is set before the move so that SortNorthSuits includes the new card and shows
        ' it face down.
        Cards(X).Position = CardPosition.InHandOpponent
        TheCards(X).Location = New Point(330, 290)
        TheCards(X).Visible = True
        TheCards(X).BringToFront()
        PauseIt()
        TheCards(X).Location = New Point(260, 220)
        TheCards(X).Visible = True
        TheCards(X).BringToFront()
        PauseIt()
        TheCards(X).Location = New Point(223, 145)
        TheCards(X).Visible = True
        TheCards(X).BringToFront()
        PauseIt()
        TheCards(X).Location = New Point(170, 60)
        TheCards(X).Visible = True
        TheCards(X).BringToFront()
        PauseIt()
        CardSndSlow()
        SortNorthSuits()
        DelayMS = My.Settings.Speed
    End Sub
End Class
