' Runs the sequence declaration step between the user at South and the opponent at North.
' DeclaringSequenceSouth and DeclaringSequenceNorth drive the step in opposite orders. In each,
' the user selects cards through ClickForSequencePElderFirst while DoEventAction runs,
' CheckSequenceNorth finds the best run in North's hand, and CheckWinnerSequence compares the two.
' The methods share per-player arrays indexed by Players (NumSequenceMade, HighestCardSequence,
' TheSeqSuit, SeqToBeMade) and the FirstTime, PlayersTurn and CheckSequence flags.
' CheckWinnerSequence must run after both counts are set, and it clears or consumes those counts
' as it decides which side's sequence stands.
Partial Public Class Table
    Inherits System.Windows.Forms.Form

#Region "Sequence Calculations"

    ''' <summary>
    ''' Judges the Elder's claim against the other player's. A strictly longer run wins outright,
    ''' equal lengths fall back to the higher top card in HighestCardSequence, and equal top cards
    ''' cancel both. When the non-Elder wins, its SeqToBeMade is set to True; when the Elder wins,
    ''' its count is zeroed and CheckOtherSequenceP or CheckOtherSequenceN is called. A larger Ranks
    ''' value is treated as the higher card.
    ''' </summary>
    Private Sub CheckWinnerSequence()

        ' The user's count comes from clicks, so one or two selected cards are possible; anything
        ' under 3 is not a sequence and is treated as none. North needs no such check because
        ' CheckSequenceNorth only records runs of three or more.
        If NumSequenceMade(Players.South) < 3 Then NumSequenceMade(Players.South) = 0

        'One not got sequence the other is.
        If NumSequenceMade(Players.South) = 0 And NumSequenceMade(Players.North) = 0 Then
            UpdateStatus("Nobody has Sequence.", 1)
            ' Both flags are cleared so neither side is marked for a sequence score.
            SeqToBeMade(Players.North) = False
            SeqToBeMade(Players.South) = False
            Exit Sub
        End If

        'Elder check first.
        If Elder = Players.South Then

            ' South is Elder and strictly longer, e.g. 5 against 4. PlayersTurn is raised only for
            ' the duration of CheckOtherSequenceP and is dropped again, and South's count is
            ' zeroed before that call.
            If NumSequenceMade(Players.South) > NumSequenceMade(Players.North) Then 'Player is Elder and has called Sequence.
                UpdateStatus(My.Settings.Nname & " GOOD.", 1)
                PlayersTurn = True
                NumSequenceMade(Players.South) = 0
                CheckOtherSequenceP()
                PlayersTurn = False
                Exit Sub
            ElseIf NumSequenceMade(Players.South) < NumSequenceMade(Players.North) Then
                ' The message names North's winning length; a length outside 3 to 8 gives no
                ' message, but the flags below are still set.
                If NumSequenceMade(Players.North) = 3 Then
                    UpdateStatus(My.Settings.Nname & " NOT GOOD Sequence Tierce(3)", 1)
                ElseIf NumSequenceMade(Players.North) = 4 Then
                    UpdateStatus(My.Settings.Nname & " NOT GOOD Sequence Quart(4)", 1)
                ElseIf NumSequenceMade(Players.North) = 5 Then
                    UpdateStatus(My.Settings.Nname & " NOT GOOD Sequence Quint(5)", 1)
                ElseIf NumSequenceMade(Players.North) = 6 Then
                    UpdateStatus(My.Settings.Nname & " NOT GOOD Sequence Sixième(6)", 1)
                ElseIf NumSequenceMade(Players.North) = 7 Then
                    UpdateStatus(My.Settings.Nname & " NOT GOOD Sequence Septième(7)", 1)
                ElseIf NumSequenceMade(Players.North) = 8 Then
                    UpdateStatus(My.Settings.Nname & " NOT GOOD Sequence Huitième(8)", 1)
                End If

                ' North's run beats the Elder's, so North is marked to score and South's chosen
                ' suit is put back to NoSuit.
                SeqToBeMade(Players.North) = True
                SeqToBeMade(Players.South) = False
                FirstTime = False
                TheSeqSuit(Players.South) = Suits.NoSuit
                Exit Sub

            ElseIf NumSequenceMade(Players.South) = NumSequenceMade(Players.North) Then
                UpdateStatus(My.Settings.Nname & " EQUAL.", 1)
                ' Equal lengths: South's top card is reported, then compared with North's. A top
                ' card below Nine produces no message here.
                If HighestCardSequence(Players.South) = Ranks.Ace Then
                    UpdateStatus(My.Settings.Pname & " High Card Ace.", 1) : End If
                If HighestCardSequence(Players.South) = Ranks.King Then
                    UpdateStatus(My.Settings.Pname & " High Card King.", 1) : End If
                If HighestCardSequence(Players.South) = Ranks.Queen Then
                    UpdateStatus(My.Settings.Pname & " High Card Queen.", 1) : End If
                If HighestCardSequence(Players.South) = Ranks.Jack Then
                    UpdateStatus(My.Settings.Pname & "High Card Jack.", 1) : End If
                If HighestCardSequence(Players.South) = Ranks.Ten Then
                    UpdateStatus(My.Settings.Pname & " High Card Ten.", 1) : End If
                If HighestCardSequence(Players.South) = Ranks.Nine Then
                    UpdateStatus(My.Settings.Pname & " High Card Nine.", 1) : End If
                'high card scoring North first.
                If HighestCardSequence(Players.South) = HighestCardSequence(Players.North) Then
                    UpdateStatus("Sequence value same - No score.", 1)
                    SeqToBeMade(Players.South) = False
                    SeqToBeMade(Players.North) = False
                    FirstTime = False
                    TheSeqSuit(Players.South) = Suits.NoSuit
                    Exit Sub
                End If
                ' North's top card is higher, e.g. Ace against King in two Quarts. The flags are
                ' set before any message, so the outcome holds even when no rank message matches.
                If HighestCardSequence(Players.North) > HighestCardSequence(Players.South) Then
                    SeqToBeMade(Players.North) = True
                    SeqToBeMade(Players.South) = False
                    FirstTime = False
                    If HighestCardSequence(Players.North) = Ranks.Ace Then
                        UpdateStatus(My.Settings.Nname & " NOT GOOD-High Card Ace.", 1) : Exit Sub : End If
                    If HighestCardSequence(Players.North) = Ranks.King Then
                        UpdateStatus(My.Settings.Nname & " NOT GOOD-High Card King.", 1) : Exit Sub : End If
                    If HighestCardSequence(Players.North) = Ranks.Queen Then
                        UpdateStatus(My.Settings.Nname & " NOT GOOD-High Card Queen.", 1) : Exit Sub : End If
                    If HighestCardSequence(Players.North) = Ranks.Jack Then
                        UpdateStatus(My.Settings.Nname & " NOT GOOD-High Card Jack.", 1) : Exit Sub : End If
                    If HighestCardSequence(Players.North) = Ranks.Ten Then
                        UpdateStatus(My.Settings.Nname & " NOT GOOD-High Card Ten.", 1) : Exit Sub : End If

                ElseIf HighestCardSequence(Players.North) < HighestCardSequence(Players.South) Then
                    ' South's top card is higher, so the Elder keeps the sequence exactly as in
                    ' the longer-run branch above.
                    UpdateStatus(My.Settings.Nname & " GOOD.", 1)
                    PlayersTurn = True
                    NumSequenceMade(Players.South) = 0
                    CheckOtherSequenceP()
                    PlayersTurn = False
                    Exit Sub
                End If
            End If
        End If

        ' Mirrors the South-Elder half with the roles swapped, except that PlayersTurn is not
        ' raised around CheckOtherSequenceN.
        If Elder = Players.North Then
            ' North is Elder and strictly longer; North's count is zeroed before
            ' CheckOtherSequenceN runs.
            If NumSequenceMade(Players.North) > NumSequenceMade(Players.South) Then
                UpdateStatus(My.Settings.Pname & " GOOD.", 1)
                FirstTime = False
                NumSequenceMade(Players.North) = 0
                CheckOtherSequenceN()
            ElseIf NumSequenceMade(Players.North) < NumSequenceMade(Players.South) Then
                If NumSequenceMade(Players.South) = 3 Then
                    UpdateStatus(My.Settings.Pname & " NOT GOOD Sequence Tierce(3)", 1)
                ElseIf NumSequenceMade(Players.South) = 4 Then
                    UpdateStatus(My.Settings.Pname & " NOT GOOD Sequence Quart(4)", 1)
                ElseIf NumSequenceMade(Players.South) = 5 Then
                    UpdateStatus(My.Settings.Pname & " NOT GOOD Sequence Quint(5)", 1)
                ElseIf NumSequenceMade(Players.South) = 6 Then
                    UpdateStatus(My.Settings.Pname & " NOT GOOD Sequence Sixième(6)", 1)
                ElseIf NumSequenceMade(Players.South) = 7 Then
                    UpdateStatus(My.Settings.Pname & " NOT GOOD Sequence Septième(7)", 1)
                ElseIf NumSequenceMade(Players.South) = 8 Then
                    UpdateStatus(My.Settings.Pname & " NOT GOOD Sequence Huitième(8)", 1)
                End If
                ' South beats the Elder on length and is marked to score; unlike the mirrored
                ' branch, North's TheSeqSuit is left as it is.
                SeqToBeMade(Players.South) = True
                SeqToBeMade(Players.North) = False
                FirstTime = False

            ElseIf NumSequenceMade(Players.North) = NumSequenceMade(Players.South) Then
                UpdateStatus(My.Settings.Pname & " EQUAL", 1)
                ' Equal lengths: North's top card is reported first, then compared with South's.
                If HighestCardSequence(Players.North) = Ranks.Ace Then
                    UpdateStatus(My.Settings.Nname & " High Card Ace.", 1) : End If
                If HighestCardSequence(Players.North) = Ranks.King Then
                    UpdateStatus(My.Settings.Nname & " High Card King.", 1) : End If
                If HighestCardSequence(Players.North) = Ranks.Queen Then
                    UpdateStatus(My.Settings.Nname & " High Card Queen.", 1) : End If
                If HighestCardSequence(Players.North) = Ranks.Jack Then
                    UpdateStatus(My.Settings.Nname & " High Card Jack.", 1) : End If
                If HighestCardSequence(Players.North) = Ranks.Ten Then
                    UpdateStatus(My.Settings.Nname & " High Card Ten.", 1) : End If
                If HighestCardSequence(Players.North) = Ranks.Nine Then
                    UpdateStatus(My.Settings.Nname & " High Card Nine.", 1) : End If

                ' Same length and same top card cancel; North's suit is reset to NoSuit here.
                If HighestCardSequence(Players.North) = HighestCardSequence(Players.South) Then
                    UpdateStatus("Sequence value same - No score.", 1)
                    TheSeqSuit(Players.North) = Suits.NoSuit
                    SeqToBeMade(Players.South) = False
                    SeqToBeMade(Players.North) = False
                    FirstTime = False
                    Exit Sub
                End If
                ' South wins on the higher top card; only South's flag is set, and North's
                ' SeqToBeMade and FirstTime keep their current values.
                If HighestCardSequence(Players.South) > HighestCardSequence(Players.North) Then
                    SeqToBeMade(Players.South) = True
                    If HighestCardSequence(Players.South) = Ranks.Ace Then
                        UpdateStatus(My.Settings.Pname & " NOT GOOD-High Card Ace.", 1) : Exit Sub : End If
                    If HighestCardSequence(Players.South) = Ranks.King Then
                        UpdateStatus(My.Settings.Pname & " NOT GOOD-High Card King.", 1) : Exit Sub : End If
                    If HighestCardSequence(Players.South) = Ranks.Queen Then
                        UpdateStatus(My.Settings.Pname & " NOT GOOD-High Card Queen.", 1) : Exit Sub : End If
                    If HighestCardSequence(Players.South) = Ranks.Jack Then
                        UpdateStatus(My.Settings.Pname & " NOT GOOD-High Card Jack.", 1) : Exit Sub : End If
                    If HighestCardSequence(Players.South) = Ranks.Ten Then
                        UpdateStatus(My.Settings.Pname & " NOT GOOD-High Card Ten.", 1) : Exit Sub : End If
                ElseIf HighestCardSequence(Players.South) < HighestCardSequence(Players.North) Then
                    ' North's top card is higher, so the Elder's sequence stands, with North's
                    ' count zeroed before CheckOtherSequenceN.
                    UpdateStatus(My.Settings.Pname & " GOOD.", 1)
                    NumSequenceMade(Players.North) = 0
                    CheckOtherSequenceN()
                End If
            End If
        End If
    End Sub

    ''' <summary>
    ''' Scans North's hand for runs through CheckNextInRun and keeps the best one in North's
    ''' NumSequenceMade, HighestCardSequence and TheSeqSuit. It announces the result only when North
    ''' is Elder; otherwise the result surfaces through CheckWinnerSequence.
    ''' </summary>
    Private Sub CheckSequenceNorth() '--------------------------------------------------------------------------------ElderFirst
        Dim x As Short
        Dim temp1 As Byte

        NumSequenceMade(Players.North) = 0 'Makes it possible to allow correctly that the North player cant make a sequence but can have it bettered, which should not
        '                               happen.
        HighestCardSequence(Players.North) = Ranks.NoRank

        ' These hold the longest run found so far in each suit. A suit is chosen only when its run
        ' is strictly longer than the other three, so equal lengths select none of them here.
        Dim LongestDiamonds As Integer = 0
        Dim LongestClubs As Integer = 0
        Dim LongestHearts As Byte = 0
        Dim LongestSpades As Byte = 0
        Dim tempval As Short = 0
        ' tempcardLow is the CardsHand index where the open run starts, and 0 means no run is open
        ' because valid indices start at 1. tempcardHigh counts the links followed, so a run holds
        ' tempcardHigh + 1 cards.
        Dim tempcardLow As Short = 0
        Dim tempcardHigh As Short = 0
        ' nosh is a 1-based CardsHand index, used first as the fill position and then as the scan
        ' position.
        Dim nosh As Byte = 1

        ' Indices 1 to 12 hold North's cards and index 0 is unused. More than 12 opponent cards
        ' would index past the array; with fewer, the trailing entries stay 0.
        ReDim CardsHand(12)

        ' Cards is indexed 1 to 32, and each card the opponent holds is stored by its Cards index
        ' in ascending order.
        For x = 1 To 32
            If Cards(x).Position = CardPosition.InHandOpponent Then
                CardsHand(nosh) = x : nosh = nosh + 1
            End If
        Next
        nosh = 1
        ' Runs while nosh is 1 to 12. nosh moves either to the index CheckNextInRun returns or to
        ' one past the card where a run ended.
        Do Until nosh = UBound(CardsHand) + 1
            ' A positive result is used as the CardsHand index of the card continuing the run, and
            ' 0 ends the run. Example: with 7, 8, 9 of Hearts at indices 2, 3, 4 and returns of 3,
            ' then 4, then 0, tempcardLow becomes 2 and tempcardHigh ends at 2.
            tempval = CheckNextInRun(Cards(CardsHand(nosh)).Value, Cards(CardsHand(nosh)).TheSuit)
            If tempval > 0 Then 'Must do something to handle several sequences of same suit.
                If tempcardLow = 0 Then tempcardLow = nosh
                nosh = tempval : tempcardHigh = tempcardHigh + 1
            Else
                ' Two or more links mean three or more cards, and shorter runs are dropped. In the
                ' example above, NumSequenceMade becomes 3.
                If tempcardHigh >= 2 Then
                    ' temp1 is reset to 1 for every qualifying run, so each run writes slot 1 of
                    ' ValSequenceNorth.
                    temp1 = 1
                    NumSequenceMade(Players.North) = tempcardHigh + 1
                    ' Runs of 3 and 4 cards store their length, and runs of 5 to 8 store 10 more
                    ' than their length; for example, a Sixième stores 16.
                    If NumSequenceMade(Players.North) = 3 Then
                        ValSequenceNorth(temp1) = 3
                    ElseIf NumSequenceMade(Players.North) = 4 Then
                        ValSequenceNorth(temp1) = 4
                    ElseIf NumSequenceMade(Players.North) = 5 Then
                        ValSequenceNorth(temp1) = 15
                    ElseIf NumSequenceMade(Players.North) = 5 Then
                        ValSequenceNorth(temp1) = 15
                    ElseIf NumSequenceMade(Players.North) = 6 Then
                        ValSequenceNorth(temp1) = 16
                    ElseIf NumSequenceMade(Players.North) = 7 Then
                        ValSequenceNorth(temp1) = 17
                    ElseIf NumSequenceMade(Players.North) = 8 Then
                        ValSequenceNorth(temp1) = 18
                    End If
                    temp1 = temp1 + 1

                    ' The suit of the run's first card decides which suit's longest length is
                    ' updated; only a longer run replaces the stored one.
                    If Cards(CardsHand(tempcardLow)).TheSuit = Suits.Diamonds And NumSequenceMade(Players.North) > LongestDiamonds Then LongestDiamonds = NumSequenceMade(Players.North)
                    If Cards(CardsHand(tempcardLow)).TheSuit = Suits.Clubs And NumSequenceMade(Players.North) > LongestClubs Then LongestClubs = NumSequenceMade(Players.North)
                    If Cards(CardsHand(tempcardLow)).TheSuit = Suits.Hearts And NumSequenceMade(Players.North) > LongestHearts Then LongestHearts = NumSequenceMade(Players.North)
                    If Cards(CardsHand(tempcardLow)).TheSuit = Suits.Spades And NumSequenceMade(Players.North) > LongestSpades Then LongestSpades = NumSequenceMade(Players.North)

                    ' NumSequenceMade is overwritten by a suit's length only when that suit is
                    ' strictly ahead of all three others. On a tie, e.g. Quarts in Hearts and
                    ' Spades, none of these tests pass, and NumSequenceMade keeps the length of
                    ' the run just found.
                    If LongestDiamonds > 0 Then
                        If LongestDiamonds > LongestClubs And LongestDiamonds > LongestHearts And LongestDiamonds > LongestSpades Then
                            NumSequenceMade(Players.North) = LongestDiamonds
                            TheSeqSuit(Players.North) = Suits.Diamonds
                        End If
                    End If
                    If LongestClubs > 0 Then
                        If LongestClubs > LongestDiamonds And LongestClubs > LongestHearts And LongestClubs > LongestSpades Then
                            NumSequenceMade(Players.North) = LongestClubs
                            TheSeqSuit(Players.North) = Suits.Clubs
                        End If
                    End If
                    If LongestHearts > 0 Then
                        If LongestHearts > LongestDiamonds And LongestHearts > LongestClubs And LongestHearts > LongestSpades Then
                            NumSequenceMade(Players.North) = LongestHearts
                            TheSeqSuit(Players.North) = Suits.Hearts
                        End If
                    End If
                    If LongestSpades > 0 Then
                        If LongestSpades > LongestDiamonds And LongestSpades > LongestClubs And LongestSpades > LongestHearts Then
                            NumSequenceMade(Players.North) = LongestSpades
                            TheSeqSuit(Players.North) = Suits.Spades
                        End If
                    End If

                    ' nosh is the index where the run stopped, so this card is the top card of the
                    ' run. It sets the high card and the suit when this run is the one chosen above,
                    ' or equals it in length with a higher top card.
                    If NumSequenceMade(Players.North) = tempcardHigh + 1 And (TheSeqSuit(Players.North) = Cards(CardsHand(nosh)).TheSuit Or Cards(CardsHand(nosh)).Value > HighestCardSequence(Players.North)) Then
                        HighestCardSequence(Players.North) = Cards(CardsHand(nosh)).Value
                        TheSeqSuit(Players.North) = Cards(CardsHand(nosh)).TheSuit
                    End If
                End If
                ' Closes the run, whether or not it counted, and steps past the card where it
                ' ended so the scan continues from the next index.
                tempcardLow = 0 : tempcardHigh = 0
                nosh = nosh + 1

            End If
        Loop

        ' Only the Elder announces here, and a North Elder without a run marks South to score
        ' instead. Lengths 1 and 2 cannot occur because runs under three are never recorded.
        If Elder = Players.North Then
            If NumSequenceMade(Players.North) = 0 Then
                UpdateStatus(My.Settings.Nname & "No Sequence", 1) : SeqToBeMade(Players.South) = True
            ElseIf NumSequenceMade(Players.North) = 3 Then
                UpdateStatus(My.Settings.Nname & " Sequence Tierce(3)", 1)
            ElseIf NumSequenceMade(Players.North) = 4 Then
                UpdateStatus(My.Settings.Nname & " Sequence Quart(4)", 1)
            ElseIf NumSequenceMade(Players.North) = 5 Then
                UpdateStatus(My.Settings.Nname & " Sequence Quint(5)", 1)
            ElseIf NumSequenceMade(Players.North) = 6 Then
                UpdateStatus(My.Settings.Nname & " Sequence Sixième(6)", 1)
            ElseIf NumSequenceMade(Players.North) = 7 Then
                UpdateStatus(My.Settings.Nname & " Sequence Septième(7)", 1)
            ElseIf NumSequenceMade(Players.North) = 8 Then
                UpdateStatus(My.Settings.Nname & " Sequence Huitième(8)", 1)
            End If
        End If
    End Sub

    ''' <summary>
    ''' Handles one click on a user's card during sequence declaring. The first accepted click fixes
    ''' the suit, and each later card must be that suit and exactly one Value above the previous
    ''' one. A run is therefore built bottom to top, e.g. 7, 8, 9 of Spades; clicking 9 after 7 is
    ''' refused. A refused click changes no state, so the user can carry on with a valid card.
    ''' </summary>
    Private Sub ClickForSequencePElderFirst(ByVal TheCard As Short) '-----------------------------------------------------------ElderFirst
        If Not PlayersTurn Then Exit Sub 'User has clicked and its not his turn.
        If TheCards(TheCard).Top = 480 Then Exit Sub 'Ignoring cards already clicked
        If FirstTime = True Then
            TheSeqSuit(Players.South) = Cards(TheCard).TheSuit : FirstTime = False
        End If 'To determine which suit they will play and lock it to that.

        If Cards(TheCard).TheSuit <> TheSeqSuit(Players.South) Then
            MessageBox.Show _
            (My.Settings.Pname & " this card is not of suit first chosen.Click De-select to start again or card right suit.", "Wrong Suit", MessageBoxButtons.OK, MessageBoxIcon.Error, MessageBoxDefaultButton.Button1)
            Exit Sub
        End If

        ' From the second card on, the new card is checked against LastClickedSeq, the card
        ' accepted just before it.
        If NumSequenceMade(Players.South) >= 1 Then
            If Cards(TheCard).Value <> (Cards(LastClickedSeq).Value + 1) Then
                MessageBox.Show _
                (My.Settings.Pname & " this card is not one higher value than last card clicked.Click De-select to start again or card right suit.", "Wrong Suit", MessageBoxButtons.OK, MessageBoxIcon.Error, MessageBoxDefaultButton.Button1)
                Exit Sub
            End If
        End If

        ' Marks the card as selected with a blue, bordered frame.
        TheCards(TheCard).Padding = New System.Windows.Forms.Padding(2, 2, 2, 2)
        TheCards(TheCard).BorderStyle = BorderStyle.FixedSingle
        TheCards(TheCard).BackColor = Color.Blue
        TheSeqSuit(Players.South) = Cards(TheCard).TheSuit
        ' This count, also shown on BtnDeclare, is what DeclaringSequenceSouth and
        ' CheckWinnerSequence later read as the user's sequence length.
        NumSequenceMade(Players.South) += 1
        BtnDeclare.Text = "Sequence " & NumSequenceMade(Players.South)
        LastClickedSeq = TheCard
        ' Cards are accepted in ascending order, so the last accepted card is always the top of
        ' the run.
        HighestCardSequence(Players.South) = Cards(TheCard).Value
        ' Adds the card's CardCount to the user's running CardPipValues total.
        CardPipValues(Players.South) += Cards(TheCard).CardCount
        ' Lifts the accepted card by 10 pixels.
        TheCards(TheCard).Top = TheCards(TheCard).Top - 10
        BtnDeclare.Visible = True : BtnDeclare.BringToFront()
    End Sub

    ''' <summary>
    ''' Runs the sequence step with the user declaring first. The user selects cards and declares,
    ''' the length is announced, and then North's hand is scanned and the two are compared.
    ''' CheckSequenceNorth announces only for a North Elder, so in other cases North's run is
    ''' reported only through CheckWinnerSequence.
    ''' </summary>
    Private Sub DeclaringSequenceSouth()
        UpdateStatus("DECLARING SEQUENCE", 1) : UpdateStatus("---------------------------", 1)
        TSGenInfo.Text = My.Settings.Pname & " click Sequence cards then 'Declare' or click 'Pass'."
        BtnDeclare.Visible = True
        BtnPass.Visible = True

        ' FirstTime lets the first click lock the suit, and PlayersTurn opens
        ' ClickForSequencePElderFirst to clicks. CheckSequence stays set until the comparison has
        ' finished.
        FirstTime = True
        CheckSequence = True
        PlayersTurn = True

        ' The user's clicks are handled while DoEventAction runs; PlayersTurn is dropped right
        ' after, so later clicks are ignored.
        DoEventAction()

        PlayersTurn = False
        ' Only lengths 3 to 8 are announced; a shorter selection gets no message here and is
        ' treated as none by CheckWinnerSequence.
        If NumSequenceMade(Players.South) = 3 Then
            UpdateStatus(My.Settings.Pname & " Sequence Tierce", 1)
        ElseIf NumSequenceMade(Players.South) = 4 Then
            UpdateStatus(My.Settings.Pname & " Sequence Quart", 1)
        ElseIf NumSequenceMade(Players.South) = 5 Then
            UpdateStatus(My.Settings.Pname & " Sequence Quint", 1)
        ElseIf NumSequenceMade(Players.South) = 6 Then
            UpdateStatus(My.Settings.Pname & " Sequence Sixième", 1)
        ElseIf NumSequenceMade(Players.South) = 7 Then
            UpdateStatus(My.Settings.Pname & " Sequence Septième", 1)
        ElseIf NumSequenceMade(Players.South) = 8 Then
            UpdateStatus(My.Settings.Pname & " Sequence Huitième", 1)
        End If

        TSGenInfo.Text = My.Settings.Pname & " your opponent is checking Sequence."
        ' North is scanned only after the user has declared, and the comparison must come after
        ' both counts are set.
        CheckSequenceNorth()
        CheckWinnerSequence()
        CheckSequence = False
    End Sub

    ''' <summary>
    ''' Runs the sequence step with North going first. North's hand is scanned and, if North is
    ''' Elder, announced before the user selects cards; CheckWinnerSequence then compares the two.
    ''' </summary>
    Private Sub DeclaringSequenceNorth()
        UpdateStatus("DECLARING SEQUENCE", 1) : UpdateStatus("---------------------------", 1)
        TSGenInfo.Text = My.Settings.Pname & " " & My.Settings.Nname & "  is checking Sequence."
        ' Called before PlayersTurn is raised, so North's count is already set when the user
        ' starts clicking.
        CheckSequenceNorth()

        FirstTime = True
        CheckSequence = True
        PlayersTurn = True

        TSGenInfo.Text = My.Settings.Pname & " click Sequence cards then 'Declare' or click 'Pass'."
        BtnDeclare.Visible = True : BtnPass.Visible = True

        ' Gives the same click window as DeclaringSequenceSouth, but the user's length is not
        ' announced here; it is only judged by CheckWinnerSequence.
        DoEventAction()

        PlayersTurn = False

        CheckWinnerSequence()
        CheckSequence = False

    End Sub

#End Region

End Class
