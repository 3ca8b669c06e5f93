' Runs one hand of a two-player card game on the form, from the start of play until card play
' begins. PlayGame first awards the 10-point Carte Blanche bonus, then lets the elder discard and
' clears the discarded cards from the table. It then runs the elder's declarations, takes the
' opening lead, checks the dealer's declarations and hands over to PlayingHand. GetCardPlayN
' chooses every card for the North side from the shared Cards array, and PlayFirstCardN uses it to
' lead and show North's opening card. These methods share state with the rest of the form through
' Cards, TheCards, FirstPlayer and FirstCardPlayed, so the order in which PlayGame calls them
' matters.
Partial Public Class Table
    Inherits System.Windows.Forms.Form

    'Modified version for this application.
    Private Sub PlayGame()
        ' lngCount and lngOtherCount only index the two discard-clearing loops below, which walk
        ' deck slots 1 to 32.
        Dim lngCount As Short
        Dim lngOtherCount As Short

        'Cart Blanche Check
        If CheckCartBlanche(Players.South) = True Then
            ' The bonus is added straight into the running game score before any discarding, so
            ' the score label and status log show it before play starts.
            GameScores(Players.South) += 10
            LblPscore.Text = My.Settings.Pname & " Game Score: " & GameScores(Players.South)
            UpdateStatus(My.Settings.Pname & " Scores 10 for Cart Blanche.", 1)
            MessageBox.Show(My.Settings.Pname & " you score 10 points for Carte Blanche, meaning you have no picture cards dealt to your hand.", "Card Blanche", MessageBoxButtons.OK, MessageBoxIcon.Information, MessageBoxDefaultButton.Button1)
        End If

        ' Both players are checked on their own, so both can score the bonus in the same hand,
        ' each getting a separate label update and message box.
        If CheckCartBlanche(Players.North) = True Then
            GameScores(Players.North) += 10
            LblNscore.Text = My.Settings.Nname & " Game Score: " & GameScores(Players.North)
            UpdateStatus(My.Settings.Nname & " Scores 10 for Cart Blanche.", 1)
            MessageBox.Show(My.Settings.Nname & " scores 10 points for Carte Blanche, meaning there are no picture cards dealt to hand.", "Card Blanche", MessageBoxButtons.OK, MessageBoxIcon.Information, MessageBoxDefaultButton.Button1)
        End If

        ' Only the elder discards here. The dealer's discard must happen inside DiscardingCards or
        ' elsewhere, because the two loops below clear both DiscardedP and DiscardedN cards.
        If Elder = Players.South Then
            DiscardingCards(Players.South)
        Else
            DiscardingCards(Players.North)
        End If

        ' Every card whose position is DiscardedP is hidden and put back to TheDeck, with a pause
        ' after each one so the removal appears on screen card by card. Slot 0 of the arrays is
        ' never visited.
        For lngCount = 1 To 32
            If Cards(lngCount).Position = CardPosition.DiscardedP Then
                TheCards(lngCount).Visible = False
                Cards(lngCount).Position = CardPosition.TheDeck
                PauseIt()
            End If
        Next

        ' Same clearing pass for North's discards. It runs only after all of South's discards are
        ' cleared, so South's cards always vanish first.
        For lngOtherCount = 1 To 32
            If Cards(lngOtherCount).Position = CardPosition.DiscardedN Then
                TheCards(lngOtherCount).Visible = False
                Cards(lngOtherCount).Position = CardPosition.TheDeck
                PauseIt()
            End If
        Next

        ' The speed setting is copied into DelayMS after the discard loops and before the
        ' declarations and card play.
        DelayMS = My.Settings.Speed

        ' The elder declares and leads. Each branch runs points, then sequence, then quatorze,
        ' then the first lead, then the dealer's declarations, then the rest of the hand.
        If Elder = Players.South Then

            DeclaringPointsSouth()
            DeclaringSequenceSouth()
            DeclaringQuatorzeSouth()

            ' FirstPlayer is set before the lead, because GetCardPlayN reads it to decide whether
            ' North is leading or following.
            FirstPlayer = Players.South
            ' PlayersTurn and PlayingTheCards mark that the next click on a card is a lead by the
            ' human player.
            PlayersTurn = True
            PlayingTheCards = True
            TSGenInfo.Text = My.Settings.Pname & " click card you wish to play."
            ' The human's lead comes in through DoEventAction. PlayersTurn is cleared as soon as
            ' that call returns, so later clicks are not taken as this lead.
            DoEventAction()
            PlayersTurn = False

            UpdateStatus("DEALER DECLAIRS - if any.", 1)
            UpdateStatus("--------------------", 1)
            ' North is the dealer in this branch, so its declarations are checked only after South
            ' has declared and led.
            CheckNorthDeclarations()

            UpdateStatus("PLAYING HAND", 1)
            UpdateStatus("--------------------", 1)
            ' PlayingHand takes over the remaining tricks in both branches, once the opening lead
            ' and both sets of declarations are done.
            PlayingHand()
        Else
            DeclaringPointsNorth()
            DeclaringSequenceNorth()
            DeclaringQuatorzeNorth()
            ' FirstPlayer must be North before PlayFirstCardN runs, so that GetCardPlayN takes its
            ' leading rules rather than its follow-suit rules.
            FirstPlayer = Players.North
            PlayingTheCards = True
            ' The computer leads at once without waiting for input. PlayFirstCardN stores the card
            ' in FirstCardPlayed for the rest of the hand.
            PlayFirstCardN()
            UpdateStatus("DEALER DECLAIRS - if any.", 1)
            UpdateStatus("--------------------", 1)
            ' South is the dealer here, so South's declarations are checked after North has both
            ' declared and led.
            CheckSouthDeclarations()

            UpdateStatus("PLAYING HAND", 1)
            UpdateStatus("--------------------", 1)
            PlayingHand()
        End If
    End Sub

    ''' <summary>
    ''' Returns the deck index (1 to 32) of the card North should play, or 0 if no card with
    ''' position InHandOpponent matches. When North leads it tries fixed rules in order. When
    ''' following, it uses FirstCardPlayed to follow suit if it can.
    ''' </summary>
    Private Function GetCardPlayN() As Short
        'This function will determine what cards should be played by the north pair
        Dim col As Short
        ' FoundCard is set only in the following branch, to record that North holds at least one
        ' card of the led suit.
        Dim FoundCard As Boolean

        'Play an ace
        'Play a King, if Ace of diamonds played
        'Play a King, if Ace of clubs played
        'Play a King, if Ace of hearts played
        'Play a King, if Ace of spades played
        'Play a Queen, if Ace of diamonds, King of diamonds played
        'Play a Queen, if Ace of clubs, King of clubs played
        'Play a Queen, if Ace of hearts, King of hearts played
        'Play a Queen, if Ace of spades, King of spades played
        'Play a Jack, if Ace of diamonds, King of diamonds, Queen of diamonds played
        'Play a Jack, if Ace of clubs, King of clubs, Queen of clubs played
        'Play a Jack, if Ace of hearts, King of hearts, Queen of hearts played
        'Play a Jack, if Ace of spades, King of spades, Queen of spades played
        'Play a seven
        'Play a eight
        'Play a nine
        'Play a ten
        'Play a jack
        'Play a queen
        'Play a king

        If FirstPlayer = Players.North Then
            ' Rules 1 to 13 each scan the whole deck from index 1, so among equal candidates the
            ' lowest index wins. The first rule that matches returns, and later rules are never
            ' tried.
            For Col = 1 To 32
                If Cards(Col).Position = CardPosition.InHandOpponent Then
                    'Rule 1
                    If Cards(Col).Value = Ranks.Ace Then
                        ' In rules 1 to 13 the chosen card is moved to TheDeck before returning,
                        ' which takes it out of the InHandOpponent scans that follow. The fallback
                        ' rules further down return without changing Position.
                        Cards(Col).Position = CardPosition.TheDeck
                        Return Col
                    End If
                End If
            Next

            For Col = 1 To 32
                If Cards(Col).Position = CardPosition.InHandOpponent Then
                    'Rule 2
                    If (Cards(Col).Value = Ranks.King) And (Cards(Col).TheSuit = Suits.Diamonds) Then
                        ' Each king, queen and jack rule depends only on the Played flags of fixed
                        ' deck slots. Diamonds use slots 8, 7 and 6, clubs use 16 to 14, hearts
                        ' use 24 to 22 and spades use 32 to 30, so those slots must keep those
                        ' positions in the deck layout.
                        If Cards(8).Played = True Then
                            Cards(Col).Position = CardPosition.TheDeck
                            Return Col
                        End If
                    End If
                End If
            Next

            For Col = 1 To 32
                If Cards(Col).Position = CardPosition.InHandOpponent Then
                    'Rule 3
                    If (Cards(Col).Value = Ranks.King) And (Cards(Col).TheSuit = Suits.Clubs) Then
                        If Cards(16).Played = True Then
                            Cards(Col).Position = CardPosition.TheDeck
                            Return Col
                        End If
                    End If
                End If
            Next

            For Col = 1 To 32
                If Cards(Col).Position = CardPosition.InHandOpponent Then
                    'Rule 4
                    If Cards(Col).Value = Ranks.King And Cards(Col).TheSuit = Suits.Hearts Then
                        If Cards(24).Played = True Then
                            Cards(Col).Position = CardPosition.TheDeck
                            Return Col
                        End If
                    End If
                End If
            Next

            For Col = 1 To 32
                If Cards(Col).Position = CardPosition.InHandOpponent Then
                    'Rule 5
                    If Cards(Col).Value = Ranks.King And Cards(Col).TheSuit = Suits.Spades Then
                        If Cards(32).Played = True Then
                            Cards(Col).Position = CardPosition.TheDeck
                            Return Col
                        End If
                    End If
                End If
            Next

            For Col = 1 To 32
                If Cards(Col).Position = CardPosition.InHandOpponent Then
                    'Rule 6
                    If Cards(Col).Value = Ranks.Queen And Cards(Col).TheSuit = Suits.Diamonds Then
                        ' The queen needs two slots marked Played and the jack needs three. For
                        ' example, the queen of diamonds is led only once both Cards(8).Played and
                        ' Cards(7).Played are True.
                        If Cards(8).Played = True And _
                                Cards(7).Played = True Then
                            Cards(Col).Position = CardPosition.TheDeck
                            Return Col
                        End If
                    End If
                End If
            Next

            For Col = 1 To 32
                If Cards(Col).Position = CardPosition.InHandOpponent Then
                    'Rule 7
                    If Cards(Col).Value = Ranks.Queen And Cards(Col).TheSuit = Suits.Clubs Then
                        If Cards(16).Played = True And Cards(15).Played = True Then
                            Cards(Col).Position = CardPosition.TheDeck
                            Return Col
                        End If
                    End If
                End If
            Next

            For Col = 1 To 32
                If Cards(Col).Position = CardPosition.InHandOpponent Then
                    'Rule 8
                    If Cards(Col).Value = Ranks.Queen And Cards(Col).TheSuit = Suits.Hearts Then
                        If Cards(24).Played = True And Cards(23).Played = True Then
                            Cards(Col).Position = CardPosition.TheDeck
                            Return Col
                        End If
                    End If
                End If
            Next

            For Col = 1 To 32
                If Cards(Col).Position = CardPosition.InHandOpponent Then
                    'Rule 9
                    If Cards(Col).Value = Ranks.Queen And Cards(Col).TheSuit = Suits.Spades Then
                        If Cards(32).Played = True And Cards(31).Played = True Then
                            Cards(Col).Position = CardPosition.TheDeck
                            Return Col
                        End If
                    End If
                End If
            Next

            For Col = 1 To 32
                If Cards(Col).Position = CardPosition.InHandOpponent Then
                    'Rule 10
                    If Cards(Col).Value = Ranks.Jack And Cards(Col).TheSuit = Suits.Diamonds Then
                        If Cards(8).Played = True And Cards(7).Played = True And Cards(6).Played = True Then
                            Cards(Col).Position = CardPosition.TheDeck
                            Return Col
                        End If
                    End If
                End If
            Next

            For Col = 1 To 32
                If Cards(Col).Position = CardPosition.InHandOpponent Then
                    'Rule 11
                    If Cards(Col).Value = Ranks.Jack And Cards(Col).TheSuit = Suits.Clubs Then
                        If Cards(16).Played = True And Cards(15).Played = True And Cards(14).Played = True Then
                            Cards(Col).Position = CardPosition.TheDeck
                            Return Col
                        End If
                    End If
                End If
            Next

            For Col = 1 To 32
                If Cards(Col).Position = CardPosition.InHandOpponent Then
                    'Rule 12
                    If Cards(Col).Value = Ranks.Jack And Cards(Col).TheSuit = Suits.Hearts Then
                        If Cards(24).Played = True And Cards(23).Played = True And Cards(22).Played = True Then
                            Cards(Col).Position = CardPosition.TheDeck
                            Return Col
                        End If
                    End If
                End If
            Next

            For Col = 1 To 32
                If Cards(Col).Position = CardPosition.InHandOpponent Then
                    'Rule 13
                    If Cards(Col).Value = Ranks.Jack And Cards(Col).TheSuit = Suits.Spades Then
                        If Cards(32).Played = True And Cards(31).Played = True And Cards(30).Played = True Then
                            Cards(Col).Position = CardPosition.TheDeck
                            Return Col
                        End If
                    End If
                End If
            Next

            ' If no high card qualifies, North leads its lowest rank in the order seven, eight,
            ' nine, ten, jack, queen, king, ace, regardless of suit.
            For Col = 1 To 32
                If Cards(Col).Position = CardPosition.InHandOpponent Then
                    'Rule 9
                    'Play a seven
                    If Cards(Col).Value = Ranks.Seven Then
                        Return Col
                    End If
                End If
            Next

            For Col = 1 To 32
                If Cards(Col).Position = CardPosition.InHandOpponent Then
                    'Rule 10
                    'Play a eight
                    If Cards(Col).Value = Ranks.Eight Then
                        Return Col
                    End If
                End If
            Next
            For Col = 1 To 32
                If Cards(Col).Position = CardPosition.InHandOpponent Then
                    'Rule 11
                    'Play a nine
                    If Cards(Col).Value = Ranks.Nine Then
                        Return Col
                    End If
                End If
            Next

            For Col = 1 To 32
                If Cards(Col).Position = CardPosition.InHandOpponent Then
                    'Rule 12
                    'Play a ten
                    If Cards(Col).Value = Ranks.Ten Then
                        Return Col
                    End If
                End If
            Next

            For Col = 1 To 32
                If Cards(Col).Position = CardPosition.InHandOpponent Then
                    'Rule 13
                    'Play a jack
                    If Cards(Col).Value = Ranks.Jack Then
                        Return Col
                    End If
                End If
            Next

            For Col = 1 To 32
                If Cards(Col).Position = CardPosition.InHandOpponent Then
                    'Rule 13
                    'Play a queen
                    If Cards(Col).Value = Ranks.Queen Then
                        Return Col
                    End If
                End If
            Next

            For Col = 1 To 32
                If Cards(Col).Position = CardPosition.InHandOpponent Then
                    'Rule 13
                    'Play a king
                    If Cards(Col).Value = Ranks.King Then
                        Return Col
                    End If
                End If
            Next

            ' Rule 1 has already returned any ace North holds, so this last leading pass only runs
            ' when every earlier pass found nothing.
            For Col = 1 To 32
                If Cards(Col).Position = CardPosition.InHandOpponent Then
                    'Rule 13
                    'Play a ace
                    If Cards(Col).Value = Ranks.Ace Then
                        Return Col
                    End If
                End If
            Next

            'SOUTH LEADS
        Else

            ' North is following here, so FirstCardPlayed must already point at the led card. The
            ' scan stops at the first card of the led suit, which is enough to show that North can
            ' follow.
            For Col = 1 To 32
                If Cards(Col).Position = CardPosition.InHandOpponent Then
                    If Cards(Col).TheSuit = Cards(FirstCardPlayed).TheSuit Then
                        FoundCard = True
                        Exit For
                    End If
                End If
            Next

            ' When North can follow, it first tries to beat the led card and otherwise plays any
            ' card of that suit. It never discards from another suit while it can follow.
            If FoundCard Then
                ' Values are compared numerically, so beating the lead follows the order of the
                ' Ranks values. The scan goes by index, so it returns the first higher card in
                ' deck order, not the smallest card that wins.
                For Col = 1 To 32
                    If Cards(Col).Position = CardPosition.InHandOpponent Then
                        If Cards(Col).TheSuit = Cards(FirstCardPlayed).TheSuit Then
                            If Cards(Col).Value > Cards(FirstCardPlayed).Value Then
                                Return Col
                            End If
                        End If
                    End If
                Next

                ' This pass always returns, because FoundCard proved that a card of the led suit
                ' is in North's hand.
                For Col = 1 To 32
                    If Cards(Col).Position = CardPosition.InHandOpponent Then
                        If Cards(Col).TheSuit = Cards(FirstCardPlayed).TheSuit Then
                            Return Col
                        End If
                    End If
                Next

            Else
                ' When North cannot follow, it throws off its lowest rank, in the same
                ' seven-to-ace order used for leading.
                For Col = 1 To 32
                    If Cards(Col).Position = CardPosition.InHandOpponent Then
                        'Rule 9
                        'Play a seven
                        If Cards(Col).Value = Ranks.Seven Then
                            Return Col
                        End If
                    End If
                Next

                For Col = 1 To 32
                    If Cards(Col).Position = CardPosition.InHandOpponent Then
                        'Rule 10
                        'Play a eight
                        If Cards(Col).Value = Ranks.Eight Then
                            Return Col
                        End If
                    End If
                Next
                For Col = 1 To 32
                    If Cards(Col).Position = CardPosition.InHandOpponent Then
                        'Rule 11
                        'Play a nine
                        If Cards(Col).Value = Ranks.Nine Then
                            Return Col
                        End If
                    End If
                Next

                For Col = 1 To 32
                    If Cards(Col).Position = CardPosition.InHandOpponent Then
                        'Rule 12
                        'Play a ten
                        If Cards(Col).Value = Ranks.Ten Then
                            Return Col
                        End If
                    End If
                Next

                For Col = 1 To 32
                    If Cards(Col).Position = CardPosition.InHandOpponent Then
                        'Rule 13
                        'Play a jack
                        If Cards(Col).Value = Ranks.Jack Then
                            Return Col
                        End If
                    End If
                Next

                For Col = 1 To 32
                    If Cards(Col).Position = CardPosition.InHandOpponent Then
                        'Rule 13
                        'Play a queen
                        If Cards(Col).Value = Ranks.Queen Then
                            Return Col
                        End If
                    End If
                Next

                For Col = 1 To 32
                    If Cards(Col).Position = CardPosition.InHandOpponent Then
                        'Rule 13
                        'Play a king
                        If Cards(Col).Value = Ranks.King Then
                            Return Col
                        End If
                    End If
                Next

                For Col = 1 To 32
                    If Cards(Col).Position = CardPosition.InHandOpponent Then
                        'Rule 13
                        'Play a ace
                        If Cards(Col).Value = Ranks.Ace Then
                            Return Col
                        End If
                    End If
                Next
            End If
        End If

        ' Reached only when no pass matched, for example when no card has position InHandOpponent.
        ' Callers receive 0, which is not a valid slot in the 1-to-32 range used above.
        Return 0

    End Function

    'Play card first card for north.
    Private Sub PlayFirstCardN()
        ' Leads North's opening card. GetCardPlayN sees FirstPlayer = North, so it applies the
        ' leading rules, and the result is kept in FirstCardPlayed for South's reply and for later
        ' play.
        FirstCardPlayed = GetCardPlayN()

        'This block of code will display the card to the end user
        TheCards(FirstCardPlayed).Image = Cards(FirstCardPlayed).CardImage
        ' The card is placed at the fixed lead position on the table and brought in front of the
        ' other card controls so it is not hidden.
        TheCards(FirstCardPlayed).Location = New Point(260, 200)
        TheCards(FirstCardPlayed).BringToFront()

        ' PlayCardDown runs after the card is shown and before the card's state is updated below.
        PlayCardDown()

        ' FirstPlayer is set to North again here, so it holds even if PlayFirstCardN is called
        ' from somewhere other than PlayGame.
        FirstPlayer = Players.North

        ' Setting Position to TheDeck here also covers the fallback picks, which GetCardPlayN
        ' returns without moving out of the hand.
        Cards(FirstCardPlayed).Position = CardPosition.TheDeck
        ' Marking the card as Played feeds the Played flags that GetCardPlayN's king, queen and
        ' jack rules read on later leads.
        Cards(FirstCardPlayed).Played = True
    End Sub

End Class
