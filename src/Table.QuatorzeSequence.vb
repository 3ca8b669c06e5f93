Imports System.IO.Stream
Imports System.Security.Cryptography
Partial Public Class Table
    Inherits System.Windows.Forms.Form

    Private Sub CheckQuatorzeNTwo()

        NumQuatorzeMade(Players.North) = 0
        ' A 32-card deck has four cards of each rank, so a Byte counter never goes above 4.
        Dim intCountTen As Byte = 0
        Dim intCountKnave As Byte = 0
        Dim intCountQueen As Byte = 0
        Dim intCountAce As Byte = 0
        Dim intCountKing As Byte = 0

        ' Cards is indexed 1 to 32, one slot for each card in the deck.
        For count As Short = 1 To 32
            If Cards(count).Position = CardPosition.InHandOpponent Then
                If Cards(count).Value = Ranks.Ten Then
                    intCountTen += 1
                ElseIf Cards(count).Value = Ranks.Jack Then
                    intCountKnave += 1
                ElseIf Cards(count).Value = Ranks.Queen Then
                    intCountQueen += 1
                ElseIf Cards(count).Value = Ranks.King Then
                    intCountKing += 1
                ElseIf Cards(count).Value = Ranks.Ace Then
                    intCountAce += 1
                End If
            End If
        Next

        ' Unlike CheckQuatorzeNOne, every rank with four or three cards is scored here, four cards
        ' for 14 and three for 3, so one hand can be scored more than once.
        If intCountAce = 4 Then
            NumQuatorzeMade(Players.North) = 4
            ValQuatorze(Players.North) = Ranks.Ace
            PrintScoreQuatorze(Players.North, 14)
        End If
        If intCountKing = 4 Then
            NumQuatorzeMade(Players.North) = 4
            ValQuatorze(Players.North) = Ranks.King
            PrintScoreQuatorze(Players.North, 14)
        End If
        If intCountQueen = 4 Then
            NumQuatorzeMade(Players.North) = 4
            ValQuatorze(Players.North) = Ranks.Queen
            PrintScoreQuatorze(Players.North, 14)
        End If
        If intCountKnave = 4 Then
            NumQuatorzeMade(Players.North) = 4
            ValQuatorze(Players.North) = Ranks.Jack
            PrintScoreQuatorze(Players.North, 14)
        End If
        If intCountTen = 4 Then
            NumQuatorzeMade(Players.North) = 4
            ValQuatorze(Players.North) = Ranks.Ten
            PrintScoreQuatorze(Players.North, 14)
        End If

        If intCountAce = 3 Then
            NumQuatorzeMade(Players.North) = 3
            ValQuatorze(Players.North) = Ranks.Ace
            PrintScoreQuatorze(Players.North, 3)
        End If
        If intCountKing = 3 Then
            NumQuatorzeMade(Players.North) = 3
            ValQuatorze(Players.North) = Ranks.King
            PrintScoreQuatorze(Players.North, 3)
        End If
        If intCountQueen = 3 Then
            NumQuatorzeMade(Players.North) = 3
            ValQuatorze(Players.North) = Ranks.Queen
            PrintScoreQuatorze(Players.North, 3)
        End If
        If intCountKnave = 3 Then
            NumQuatorzeMade(Players.North) = 3
            ValQuatorze(Players.North) = Ranks.Jack
            PrintScoreQuatorze(Players.North, 3)
        End If
        If intCountTen = 3 Then
            NumQuatorzeMade(Players.North) = 3
            ValQuatorze(Players.North) = Ranks.Ten
            PrintScoreQuatorze(Players.North, 3)
        End If


        ' North's claim is cleared after scoring, so later checks see a count of 0 and NoRank.
        NumQuatorzeMade(Players.North) = 0
        ValQuatorze(Players.North) = Ranks.NoRank
    End Sub
    ''' <summary>
    ''' This counts the cards of each rank in North's hand, Tens up to Aces.
    ''' </summary>
    Private Sub CheckQuatorzeNOne()
        NumQuatorzeMade(Players.North) = 0
        Dim intCountTen As Byte = 0
        Dim intCountKnave As Byte = 0
        Dim intCountQueen As Byte = 0
        Dim intCountAce As Byte = 0
        Dim intCountKing As Byte = 0

        For count As Short = 1 To 32
            If Cards(count).Position = CardPosition.InHandOpponent Then
                If Cards(count).Value = Ranks.Ten Then
                    intCountTen += 1
                ElseIf Cards(count).Value = Ranks.Jack Then
                    intCountKnave += 1
                ElseIf Cards(count).Value = Ranks.Queen Then
                    intCountQueen += 1
                ElseIf Cards(count).Value = Ranks.King Then
                    intCountKing += 1
                ElseIf Cards(count).Value = Ranks.Ace Then
                    intCountAce += 1
                End If
            End If
        Next

        ' The ElseIf chain keeps only one set: any four beats any three, and within each size the
        ' order is Ace, King, Queen, Jack, Ten. The set is stored as North's claim for
        ' CheckWinnerQuatorze, and it is announced only when North is elder.
        If intCountAce = 4 Then
            NumQuatorzeMade(Players.North) = 4
            ValQuatorze(Players.North) = Ranks.Ace
            If Elder = Players.North Then
                UpdateStatus(My.Settings.Nname & " Quatorze Aces.", Mode.Normal)
            End If
        ElseIf intCountKing = 4 Then
            NumQuatorzeMade(Players.North) = 4
            ValQuatorze(Players.North) = Ranks.King
            If Elder = Players.North Then
                UpdateStatus(My.Settings.Nname & " Quatorze Kings.", Mode.Normal)
            End If
        ElseIf intCountQueen = 4 Then
            NumQuatorzeMade(Players.North) = 4
            ValQuatorze(Players.North) = Ranks.Queen
            If Elder = Players.North Then
                UpdateStatus(My.Settings.Nname & " Quatorze Queens.", Mode.Normal)
            End If
        ElseIf intCountKnave = 4 Then
            NumQuatorzeMade(Players.North) = 4
            ValQuatorze(Players.North) = Ranks.Jack
            If Elder = Players.North Then
                UpdateStatus(My.Settings.Nname & " Quatorze Jacks.", Mode.Normal)
            End If
        ElseIf intCountTen = 4 Then
            NumQuatorzeMade(Players.North) = 4
            ValQuatorze(Players.North) = Ranks.Ten
            If Elder = Players.North Then
                UpdateStatus(My.Settings.Nname & " Quatorze Tens.", Mode.Normal)
            End If
        ElseIf intCountAce = 3 Then
            NumQuatorzeMade(Players.North) = 3
            ValQuatorze(Players.North) = Ranks.Ace
            If Elder = Players.North Then
                UpdateStatus(My.Settings.Nname & " Trio Aces.", Mode.Normal)
            End If
        ElseIf intCountKing = 3 Then
            NumQuatorzeMade(Players.North) = 3
            ValQuatorze(Players.North) = Ranks.King
            If Elder = Players.North Then
                UpdateStatus(My.Settings.Nname & " Trio Kings.", Mode.Normal)
            End If
        ElseIf intCountQueen = 3 Then
            NumQuatorzeMade(Players.North) = 3
            ValQuatorze(Players.North) = Ranks.Queen
            If Elder = Players.North Then
                UpdateStatus(My.Settings.Nname & " Trio Queens.", Mode.Normal)
            End If
        ElseIf intCountKnave = 3 Then
            NumQuatorzeMade(Players.North) = 3
            ValQuatorze(Players.North) = Ranks.Jack
            If Elder = Players.North Then
                UpdateStatus(My.Settings.Nname & " Trio Jacks.", Mode.Normal)
            End If
        ElseIf intCountTen = 3 Then
            NumQuatorzeMade(Players.North) = 3
            ValQuatorze(Players.North) = Ranks.Ten
            If Elder = Players.North Then
                UpdateStatus(My.Settings.Nname & " Trio Tens.", Mode.Normal)
            End If
        Else
            NumQuatorzeMade(Players.North) = 0
            ValQuatorze(Players.North) = Ranks.NoRank
            If Elder = Players.North AndAlso NumQuatorzeMade(Players.North) = 0 Then
                UpdateStatus(My.Settings.Nname & " Quatorze Pass", Mode.Normal)
            End If
        End If
    End Sub

    Private Sub CheckWinnerQuatorze()
        ' Four of a kind beats three, and equal counts are decided by rank.
        If NumQuatorzeMade(Players.South) = 0 And NumQuatorzeMade(Players.North) = 0 Then
            UpdateStatus("Nobody has Quatorze.", Mode.Normal)
            QuatorzeToBeMade(Players.South) = False
            QuatorzeToBeMade(Players.North) = False
        Else
            If Elder = Players.South Then
                If NumQuatorzeMade(Players.South) > NumQuatorzeMade(Players.North) Then
                    UpdateStatus(My.Settings.Nname & " GOOD.", Mode.Normal)
                    NumQuatorzeMade(Players.South) = 0
                    ' South's count is cleared before CheckQuatorzePlayerTwo runs.
                    CheckQuatorzePlayerTwo()
                ElseIf NumQuatorzeMade(Players.South) < NumQuatorzeMade(Players.North) Then
                    If NumQuatorzeMade(Players.North) = 4 Then
                        UpdateStatus(My.Settings.Nname & " NOT GOOD Quatorze.", Mode.Normal)
                    End If
                    If NumQuatorzeMade(Players.North) = 3 Then
                        UpdateStatus(My.Settings.Nname & " NOT GOOD Trio.", Mode.Normal)
                    End If
                    ' North's set is marked to be made and South's flag is cleared.
                    QuatorzeToBeMade(Players.North) = True
                    QuatorzeToBeMade(Players.South) = False
                ElseIf NumQuatorzeMade(Players.South) = NumQuatorzeMade(Players.North) Then
                    UpdateStatus(My.Settings.Nname & " EQUAL", Mode.Normal)
                    If ValQuatorze(Players.South) = Ranks.Ace Then UpdateStatus(My.Settings.Pname & " Aces.", Mode.Normal)
                    If ValQuatorze(Players.South) = Ranks.King Then UpdateStatus(My.Settings.Pname & " Kings.", Mode.Normal)
                    If ValQuatorze(Players.South) = Ranks.Queen Then UpdateStatus(My.Settings.Pname & " Queens.", Mode.Normal)
                    If ValQuatorze(Players.South) = Ranks.Jack Then UpdateStatus(My.Settings.Pname & " Jacks.", Mode.Normal)
                    If ValQuatorze(Players.South) = Ranks.Ten Then UpdateStatus(My.Settings.Pname & " Tens.", Mode.Normal)
                    ' This rank comparison relies on the numeric order of Ranks. If the ranks are
                    ' equal, neither branch runs and no flag is set.
                    If ValQuatorze(Players.North) > ValQuatorze(Players.South) Then
                        If ValQuatorze(Players.North) = Ranks.Ace Then UpdateStatus(My.Settings.Nname & " NOT GOOD Aces.", Mode.Normal)
                        If ValQuatorze(Players.North) = Ranks.King Then UpdateStatus(My.Settings.Nname & " NOT GOOD Kings.", Mode.Normal)
                        If ValQuatorze(Players.North) = Ranks.Queen Then UpdateStatus(My.Settings.Nname & " NOT GOOD Queens.", Mode.Normal)
                        If ValQuatorze(Players.North) = Ranks.Jack Then UpdateStatus(My.Settings.Nname & " NOT GOOD Jacks.", Mode.Normal)
                        If ValQuatorze(Players.North) = Ranks.Ten Then UpdateStatus(My.Settings.Nname & " NOT GOOD Tens.", Mode.Normal)

                        QuatorzeToBeMade(Players.North) = True
                        QuatorzeToBeMade(Players.South) = False
                    ElseIf ValQuatorze(Players.North) < ValQuatorze(Players.South) Then
                        UpdateStatus(My.Settings.Nname & " GOOD.", Mode.Normal)
                        CheckQuatorzePlayerTwo()
                        FirstTime = False
                    End If
                End If
            End If

            If Elder = Players.North Then
                ' If North holds more cards of a kind, CheckQuatorzeNTwo scores North's set.
                If NumQuatorzeMade(Players.North) > NumQuatorzeMade(Players.South) Then
                    UpdateStatus(My.Settings.Pname & " GOOD.", Mode.Normal)
                    CheckQuatorzeNTwo()
                ElseIf NumQuatorzeMade(Players.North) < NumQuatorzeMade(Players.South) Then
                    UpdateStatus(My.Settings.Pname & " NOT GOOD.", Mode.Normal)
                    QuatorzeToBeMade(Players.South) = True
                    QuatorzeToBeMade(Players.North) = False
                ElseIf NumQuatorzeMade(Players.North) = NumQuatorzeMade(Players.North) Then
                    UpdateStatus(My.Settings.Pname & " EQUAL", Mode.Normal)
                    If ValQuatorze(Players.North) = Ranks.Ace Then UpdateStatus(My.Settings.Nname & " Aces.", Mode.Normal)
                    If ValQuatorze(Players.North) = Ranks.King Then UpdateStatus(My.Settings.Nname & " Kings.", Mode.Normal)
                    If ValQuatorze(Players.North) = Ranks.Queen Then UpdateStatus(My.Settings.Nname & " Queens.", Mode.Normal)
                    If ValQuatorze(Players.North) = Ranks.Jack Then UpdateStatus(My.Settings.Nname & " Jacks.", Mode.Normal)
                    If ValQuatorze(Players.North) = Ranks.Ten Then UpdateStatus(My.Settings.Nname & " Tens.", Mode.Normal)
                    If ValQuatorze(Players.South) > ValQuatorze(Players.North) Then
                        UpdateStatus(My.Settings.Pname & " NOT GOOD.", Mode.Normal)
                        QuatorzeToBeMade(Players.South) = True
                        QuatorzeToBeMade(Players.North) = False
                    Else
                        UpdateStatus(My.Settings.Pname & " GOOD.", Mode.Normal)
                        CheckQuatorzeNTwo()
                    End If
                End If

            End If
        End If


    End Sub

    Private Sub DeselectingCardsQuatorze()

        ' Setting FirstTime back to True lets the next card clicked set the rank again. South's
        ' count and rank are cleared with it.
        FirstTime = True
        NumQuatorzeMade(Players.South) = 0
        ValQuatorze(Players.South) = Ranks.NoRank
        SortSouthSuits()

    End Sub
    Private Sub ClickForQuatorze(ByVal TheCard As Short)


        ' Clicks are ignored unless it is the player's turn.
        If PlayersTurn = False Then Return

        ' Ranks below Ten are refused before any selection state changes.
        If Cards(TheCard).Value < Ranks.Ten Then
            MessageBox.Show(My.Settings.Pname & " Quatorze cards must be value of 10 or higher.Click De-select to start again or card right suit.", _
                "Wrong Card", MessageBoxButtons.OK, MessageBoxIcon.Error, MessageBoxDefaultButton.Button1)
            Return
        Else

            ' Each accepted card is lifted 10 pixels. A card already at Top 480 is ignored, so it
            ' is not counted again.
            If TheCards(TheCard).Top = 480 Then Return
            ' The first card accepted after a reset fixes the rank that every later card must
            ' match.
            If FirstTime = True Then
                ValQuatorze(Players.South) = Cards(TheCard).Value
                FirstTime = False

            End If

            If Not Cards(TheCard).Value = ValQuatorze(Players.South) Then
                MessageBox.Show(My.Settings.Pname & " this card is not of same value.Click De-select to start again or card right suit.", _
                                "Wrong Suit", MessageBoxButtons.OK, MessageBoxIcon.Error, MessageBoxDefaultButton.Button1)

                Return
            Else
                TheCards(TheCard).Padding = New Padding(2, 2, 2, 2)
                TheCards(TheCard).BorderStyle = BorderStyle.FixedSingle

                TheCards(TheCard).BackColor = Color.Blue
                ' The count rises once for each accepted card and becomes South's claim in
                ' CheckWinnerQuatorze.
                NumQuatorzeMade(Players.South) += 1
                TheCards(TheCard).Top = (TheCards(TheCard).Top - 10)
                ' The declare button appears only once at least one card has been accepted.
                BtnDeclare.Visible = True
                BtnDeclare.BringToFront()

            End If


        End If

    End Sub

    Private Sub DeselectingCardsSequence()
        ' This clears South's run selection: suit, length, last clicked card and top card. The
        ' next card picked then starts a new run.
        FirstTime = True
        SuitPoints(Players.South) = Suits.NoSuit
        NumSequenceMade(Players.South) = 0
        LastClickedSeq = 0
        HighestCardSequence(Players.South) = Ranks.NoRank
        SortSouthSuits()
    End Sub


    Private Function CheckNextInRun(ByVal CurrentCard As Ranks, ByVal WhatSuit As Suits) As Short

        'Search all hand and pass down all nnumbers in the hand. 
        'Search to see if there is say A in hand then look for the C
        For count As Short = 1 To UBound(CardsHand)
            ' This relies on Ranks being consecutive numbers, so that CurrentCard + 1 is the next
            ' rank up.
            If Cards(CardsHand(count)).Value = CurrentCard + 1 Then
                If Cards(CardsHand(count)).TheSuit = WhatSuit Then
                    ' Returns the slot index in CardsHand, not the card number. Slots start at 1,
                    ' so 0 is free to mean that no next card was found.
                    Return count
                End If
            End If
        Next


        Return 0

    End Function

    Private Sub CheckOtherSequenceP()
        Dim FirstValue As Integer
        Dim count As Integer
        Dim intPassValue As Byte = 1
        Dim intCountCard As Integer
        Dim SecondValue As Integer

        ' Slots 1 to 12 are filled with the card numbers of South's hand, so the hand is expected
        ' to hold 12 cards. Slot 0 stays unused.
        ReDim CardsHand(12)

        For count = 1 To 32

            If Cards(count).Position = CardPosition.InHandPlayer Then

                CardsHand(intPassValue) = count
                intPassValue = intPassValue + 1
            End If
        Next


        count = 1
        ' The scan follows each run link by link. When a card has a same-suit card one rank
        ' higher, count jumps to that card's slot and SecondValue counts the link. When the chain
        ' breaks, count is on the run's top card. Example: 7, 8 and 9 of hearts give two links, so
        ' SecondValue = 2 and the run is 3 long.
        While count <> UBound(CardsHand) + 1
            'pass vlaue just gone thru.
            intCountCard = CheckNextInRun(Cards(CardsHand(count)).Value, Cards(CardsHand(count)).TheSuit)
            'First time through count value send up and check is count vlue is nor greater then ubound.
            'Run through and get value until the run is broken then put forst valkue int passvalue. So that we know where to start thinking about the sequence. 
            'Then loop thru gain hoiw many has been added to the run the send the count number thru the loop and add one to 
            'the amount of cards in the seduence. ByVal the end of the run the number will have 2 added. this is for sending back in X.
            ' X will be = to cardsinrunadded to total number so 2 + 1 =3. Uses will get a take it wont be 1 in 4 Noy one ins sequence 1. so you got to send back 
            'the addition amount plus one and that will be the sequence that uses got.
            'First check is next in run then if the call to the function does equal 0 as nothing found. Only need to check is Firstvalue = 0 as 2 has to be
            'set no matter what, even when run has been found,so that a card that is not in run can be looked for.
            '
            If intCountCard > 0 Then

                If FirstValue = 0 Then FirstValue = count
                count = intCountCard
                SecondValue = SecondValue + 1

            Else

                ' At least two links means three or more cards in a row, the shortest run that
                ' scores. Every run found is scored, not only the longest.
                If SecondValue >= 2 Then


                    NumSequenceMade(Players.South) = SecondValue + 1

                    ' The suit is read from the card where the chain broke, which is the top card
                    ' of the run and so has the run's suit.
                    TheSeqSuit(Players.South) = Cards(CardsHand(count)).TheSuit

                    If NumSequenceMade(Players.South) = 3 Then
                        PrintScoreSequence(Players.South, 3)
                    ElseIf NumSequenceMade(Players.South) = 4 Then
                        PrintScoreSequence(Players.South, 4)
                    ElseIf NumSequenceMade(Players.South) = 5 Then
                        PrintScoreSequence(Players.South, 5)
                    ElseIf NumSequenceMade(Players.South) = 6 Then
                        PrintScoreSequence(Players.South, 6)
                    ElseIf NumSequenceMade(Players.South) = 7 Then
                        PrintScoreSequence(Players.South, 7)
                    ElseIf NumSequenceMade(Players.South) = 8 Then
                        ' With a 32-card deck a suit holds at most 8 ranks, so 8 is the longest
                        ' run possible.
                        PrintScoreSequence(Players.South, 8)
                    End If



                End If
                FirstValue = 0
                SecondValue = 0
                ' Scanning goes on from the slot after the run's top card, with both link counters
                ' cleared.
                count += 1
            End If

        End While

    End Sub

    Private Sub CheckOtherSequenceN()
        Dim FirstValue As Short
        Dim count As Short
        Dim intPassValue As Byte = 1
        Dim intCountCard As Short
        Dim SecondValue As Short

        ReDim CardsHand(12)


        For count = 1 To 32

            If Cards(count).Position = CardPosition.InHandOpponent Then

                CardsHand(intPassValue) = count
                intPassValue = intPassValue + 1
            End If
        Next


        count = 1
        While count <> UBound(CardsHand) + 1
            'pass vlaue just gone thru.
            intCountCard = CheckNextInRun(Cards(CardsHand(count)).Value, Cards(CardsHand(count)).TheSuit)
            'First time through count value send up and check is count vlue is nor greater then ubound.
            'Run through and get value until the run is broken then put forst valkue int passvalue. So that we know where to start thinking about the sequence. 
            'Then loop thru gain hoiw many has been added to the run the send the count number thru the loop and add one to 
            'the amount of cards in the seduence. ByVal the end of the run the number will have 2 added. this is for sending back in X.
            ' X will be = to cardsinrunadded to total number so 2 + 1 =3. Uses will get a take it wont be 1 in 4 Noy one ins sequence 1. so you got to send back 
            'the addition amount plus one and that will be the sequence that uses got.
            'First check is next in run then if the call to the function does equal 0 as nothing found. Only need to check is Firstvalue = 0 as 2 has to be
            'set no matter what, even when run has been found,so that a card that is not in run can be looked for.

            If intCountCard > 0 Then


                If FirstValue = 0 Then FirstValue = count
                count = intCountCard
                SecondValue = SecondValue + 1

            Else

                If SecondValue >= 2 Then


                    NumSequenceMade(Players.North) = SecondValue + 1
                    TheSeqSuit(Players.North) = Cards(CardsHand(count)).TheSuit

                    If NumSequenceMade(Players.North) = 3 Then

                        PrintScoreSequence(Players.North, 3)

                    ElseIf NumSequenceMade(Players.North) = 4 Then

                        PrintScoreSequence(Players.North, 4)
                    ElseIf NumSequenceMade(Players.North) = 5 Then

                        PrintScoreSequence(Players.North, 5)
                    ElseIf NumSequenceMade(Players.North) = 6 Then

                        PrintScoreSequence(Players.North, 6)
                    ElseIf NumSequenceMade(Players.North) = 7 Then

                        PrintScoreSequence(Players.North, 7)
                    ElseIf NumSequenceMade(Players.North) = 8 Then

                        PrintScoreSequence(Players.North, 8)
                    End If



                End If
                FirstValue = 0
                SecondValue = 0
                count += 1
            End If

        End While

    End Sub


    '''''''''''''''''''''''''''''''''''''''End Quatorze''''''''''''''''''''''''''End Sequence'''''''''''''''

End Class
