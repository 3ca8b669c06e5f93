' Handles the Point and Quatorze declarations between North and South on the table form, working
' on the shared arrays NumPointsMade, CardPipValues, SuitPoints, PointToBeMade, NumQuatorzeMade
' and ValQuatorze, each indexed by Players. North's point is counted from the cards whose position
' is InHandOpponent, while South builds a point one click at a time in ClickForPointsSouth. Both
' sides' arrays must be filled before CheckWinnerPoints compares them: card count first, then
' pips, with Elder deciding who scores at once and who only gets a PointToBeMade flag. The two
' Declaring routines set CheckQuatorze, FirstTime and PlayersTurn around DoEventAction, then run
' CheckQuatorzeNOne and CheckWinnerQuatorze. The CheckQuatorzePlayer routines count tens through
' aces in South's hand and record or print sets of three or four.
Imports PiquetIV.ModVarsSetUpFuntions
Partial Public Class Table
    Inherits System.Windows.Forms.Form

#Region "Points and Quatorze"
    ''' <summary>
    ''' Counts North's cards in the suit FindLongestSuit returns, using cards whose position is
    ''' InHandOpponent. Five hearts give NumPointsMade(Players.North) = 5.
    ''' </summary>
    Private Sub GetThePointsNorthTwo()

        ' Only the count is reset here. CardPipValues(Players.North) is not cleared, so each
        ' matched card's CardCount is added to whatever it already held.
        NumPointsMade(Players.North) = 0

        Dim TheSuit As Suits = FindLongestSuit(Players.North)
        Dim CardCount As Short

        ' TheSuit holds one value, so at most one of the four blocks runs. Any other value leaves
        ' the count at 0 and SuitPoints(Players.North) unchanged.
        If TheSuit = Suits.Diamonds Then
            ' Indices 1 to 32 cover every entry of Cards, so all cards in North's hand of the
            ' chosen suit are counted wherever they sit in the array.
            For CardCount = 1 To 32
                If Cards(CardCount).Position = CardPosition.InHandOpponent AndAlso _
                    Cards(CardCount).TheSuit = Suits.Diamonds Then
                    NumPointsMade(Players.North) += 1
                    SuitPoints(Players.North) = Suits.Diamonds
                    CardPipValues(Players.North) += Cards(CardCount).CardCount
                End If
            Next
        End If

        If TheSuit = Suits.Clubs Then
            For CardCount = 1 To 32
                If Cards(CardCount).Position = CardPosition.InHandOpponent AndAlso _
                    Cards(CardCount).TheSuit = Suits.Clubs Then
                    NumPointsMade(Players.North) += 1
                    CardPipValues(Players.North) += Cards(CardCount).CardCount
                    SuitPoints(Players.North) = Suits.Clubs
                End If
            Next
        End If

        If TheSuit = Suits.Hearts Then
            For CardCount = 1 To 32
                If Cards(CardCount).Position = CardPosition.InHandOpponent AndAlso _
                    Cards(CardCount).TheSuit = Suits.Hearts Then
                    NumPointsMade(Players.North) += 1
                    CardPipValues(Players.North) += Cards(CardCount).CardCount
                    SuitPoints(Players.North) = Suits.Hearts
                End If
            Next
        End If

        If TheSuit = Suits.Spades Then
            For CardCount = 1 To 32
                If Cards(CardCount).Position = CardPosition.InHandOpponent AndAlso _
                    Cards(CardCount).TheSuit = Suits.Spades Then
                    NumPointsMade(Players.North) += 1
                    CardPipValues(Players.North) += Cards(CardCount).CardCount
                    SuitPoints(Players.North) = Suits.Spades
                End If
            Next
        End If

        ' PrintScoresPoints is called whatever the count, even 0, and without regard to Elder.
        PrintScoresPoints(Players.North, NumPointsMade(Players.North))


    End Sub
    ''' <summary>
    ''' Counts North's point in the same way as GetThePointsNorthTwo but scores nothing itself. The
    ''' count and pips are left in the shared arrays for CheckWinnerPoints, and only an announcement
    ''' is shown.
    ''' </summary>
    Private Sub GetThePointsNorth()
        NumPointsMade(Players.North) = 0

        Dim TheSuit As Suits = FindLongestSuit(Players.North)
        Dim CardCount As Short

        If TheSuit = Suits.Diamonds Then
            For CardCount = 1 To 32
                If Cards(CardCount).Position = CardPosition.InHandOpponent AndAlso _
                    Cards(CardCount).TheSuit = Suits.Diamonds Then
                    NumPointsMade(Players.North) += 1
                    SuitPoints(Players.North) = Suits.Diamonds
                    CardPipValues(Players.North) += Cards(CardCount).CardCount
                End If
            Next
        End If

        If TheSuit = Suits.Clubs Then
            For CardCount = 1 To 32
                If Cards(CardCount).Position = CardPosition.InHandOpponent AndAlso _
                    Cards(CardCount).TheSuit = Suits.Clubs Then
                    NumPointsMade(Players.North) += 1
                    CardPipValues(Players.North) += Cards(CardCount).CardCount
                    SuitPoints(Players.North) = Suits.Clubs
                End If
            Next
        End If

        If TheSuit = Suits.Hearts Then
            For CardCount = 1 To 32
                If Cards(CardCount).Position = CardPosition.InHandOpponent AndAlso _
                    Cards(CardCount).TheSuit = Suits.Hearts Then
                    NumPointsMade(Players.North) += 1
                    CardPipValues(Players.North) += Cards(CardCount).CardCount
                    SuitPoints(Players.North) = Suits.Hearts
                End If
            Next
        End If

        If TheSuit = Suits.Spades Then
            For CardCount = 1 To 32
                If Cards(CardCount).Position = CardPosition.InHandOpponent AndAlso _
                    Cards(CardCount).TheSuit = Suits.Spades Then
                    NumPointsMade(Players.North) += 1
                    CardPipValues(Players.North) += Cards(CardCount).CardCount
                    SuitPoints(Players.North) = Suits.Spades
                End If
            Next
        End If

        ' When South is elder, North's count is only used later by CheckWinnerPoints, so nothing
        ' is announced here.
        If Elder = Players.North Then
            UpdateStatus(My.Settings.Nname & " Point: " & NumPointsMade(Players.North), 1)
        End If
    End Sub

    ''' <summary>
    ''' The card count decides first, and pips are compared only when counts are equal. For example,
    ''' counts 5 and 5 with pips 48 against 45 give South the higher total. A full tie scores
    ''' nobody and leaves PointToBeMade as it was.
    ''' </summary>
    Private Sub CheckWinnerPoints()

        ' With North elder, a North win scores at once, but a South win only sets
        ' PointToBeMade(Players.South), so no score is printed for South here.
        If Elder = Players.North Then
            ' NumPointsMade for both players must already be filled, by GetThePointsNorth for
            ' North and by ClickForPointsSouth for South, before this comparison is meaningful.
            If NumPointsMade(Players.South) > NumPointsMade(Players.North) Then
                UpdateStatus(My.Settings.Pname & " NOT GOOD " & NumPointsMade(Players.South), 1)
                PointToBeMade(Players.South) = True : PointToBeMade(Players.North) = False
            ElseIf NumPointsMade(Players.South) < NumPointsMade(Players.North) Then
                UpdateStatus(My.Settings.Pname & " GOOD.", 1)
                PrintScoresPoints(Players.North, NumPointsMade(Players.North))
            ElseIf NumPointsMade(Players.South) = NumPointsMade(Players.North) Then
                UpdateStatus(My.Settings.Pname & " Point EQUAL.", 1)
                UpdateStatus(My.Settings.Nname & " Responds  Pips " & CardPipValues(Players.North), 1)
                ' Reached only when the card counts are equal. For example, with counts 4 and 4
                ' and pips 38 against 41, North's pips are higher, so North scores.
                If CardPipValues(Players.South) > CardPipValues(Players.North) Then
                    UpdateStatus(My.Settings.Pname & " NOT GOOD. Pips  " & CardPipValues(Players.South), 1)
                    PointToBeMade(Players.South) = True : PointToBeMade(Players.North) = False
                ElseIf CardPipValues(Players.South) < CardPipValues(Players.North) Then
                    UpdateStatus(My.Settings.Pname & " Point GOOD.", 1)
                    PrintScoresPoints(Players.North, NumPointsMade(Players.North))
                ElseIf CardPipValues(Players.South) = CardPipValues(Players.North) Then
                    UpdateStatus(" Points equal, nobody scores.", 1)
                End If
            End If
        Else
            ' With South elder the roles swap, and a North win only sets PointToBeMade(Players.North).
            UpdateStatus(My.Settings.Pname & " Point of " & NumPointsMade(Players.South), 1)
            ' Mirror of the North-elder branch with the players swapped. For example, counts 6 for
            ' North and 5 for South set PointToBeMade(Players.North) and print no score for South.
            If NumPointsMade(Players.North) > NumPointsMade(Players.South) Then
                UpdateStatus(My.Settings.Nname & " NOT GOOD. " & NumPointsMade(Players.North), 1)
                PointToBeMade(Players.North) = True : PointToBeMade(Players.South) = False
            ElseIf NumPointsMade(Players.North) < NumPointsMade(Players.South) Then
                UpdateStatus(My.Settings.Nname & " GOOD.", 1)
                PrintScoresPoints(Players.South, NumPointsMade(Players.South))
            ElseIf NumPointsMade(Players.South) = NumPointsMade(Players.North) Then
                UpdateStatus(My.Settings.Nname & " EQUAL.", 1)
                UpdateStatus(My.Settings.Pname & " Pip value " & CardPipValues(Players.South), 1)
                ' Only the South-elder tie branch pauses before the pip comparison. The
                ' North-elder branch goes straight on.
                PauseIt()

                If CardPipValues(Players.North) > CardPipValues(Players.South) Then
                    UpdateStatus(My.Settings.Nname & "NOT GOOD " & CardPipValues(Players.North), 1)
                    PointToBeMade(Players.North) = True : PointToBeMade(Players.South) = False
                ElseIf CardPipValues(Players.North) < CardPipValues(Players.South) Then
                    UpdateStatus(My.Settings.Nname & " GOOD.", 1)
                    PrintScoresPoints(Players.South, NumPointsMade(Players.South))
                ElseIf CardPipValues(Players.South) = CardPipValues(Players.North) Then
                    UpdateStatus(" Points equal, nobodyscores.", 1)
                End If
            End If
        End If
    End Sub

    ''' <summary>
    ''' TheCard indexes both Cards, for suit and pips, and TheCards, the on-screen control that gets
    ''' highlighted. The two arrays must stay aligned by index.
    ''' </summary>
    Private Sub ClickForPointsSouth(ByVal TheCard As Short)
        If PlayersTurn = False Then
            Exit Sub
        End If
        ' A card whose Top is at 480 is ignored, and nothing is added for it.
        If TheCards(TheCard).Top = 480 Then
            Exit Sub
        End If

        ' FirstTime is set True by the Declaring routines, so the first card clicked after that
        ' fixes South's suit and always passes the check below. For example, clicking a heart
        ' first makes hearts the point suit, and a later spade is rejected.
        If FirstTime Then
            SuitPoints(Players.South) = Cards(TheCard).TheSuit
            FirstTime = False
        End If

        ' A rejected card leaves the counters, pips and highlight untouched. Only the message is
        ' shown.
        If Cards(TheCard).TheSuit <> SuitPoints(Players.South) Then

            MessageBox.Show(My.Settings.Pname & " this card is not same suit. Click De-select to start again or card right suit.", "Wrong Suit", _
                                    MessageBoxButtons.OK, MessageBoxIcon.Hand, _
                                    MessageBoxDefaultButton.Button1)
            Exit Sub
        End If

        TheCards(TheCard).Padding = New Padding(2, 2, 2, 2)
        TheCards(TheCard).BorderStyle = BorderStyle.FixedSingle
        TheCards(TheCard).BackColor = Color.Blue
        SuitPoints(Players.South) = Cards(TheCard).TheSuit
        ' Each accepted click adds one to the count and that card's CardCount to the pips. For
        ' example, three hearts worth 10, 11 and 9 give Point 3 with pips 30.
        CardPipValues(Players.South) += Cards(TheCard).CardCount
        ' Raising the card by 10 pixels marks it as selected, along with the blue border set
        ' above.
        TheCards(TheCard).Top -= 10
        NumPointsMade(Players.South) += 1

        ' The Declare button shows the running count after every accepted click, so South sees the
        ' point before declaring it.
        BtnDeclare.Text = "Point " & NumPointsMade(Players.South)
        BtnDeclare.Visible = True
        BtnDeclare.BringToFront()

    End Sub

#End Region
#Region "Declare"

    ''' <summary>
    ''' South declares first here. South's choice is taken during DoEventAction, and North is
    ''' checked only afterwards, by CheckQuatorzeNOne.
    ''' </summary>
    Private Sub DeclaringQuatorzeSouth()

        UpdateStatus("DECLARING QUATORZE", 1)
        UpdateStatus("---------------------", 1)
        ' CheckQuatorze stays True from here until the end of the method, and is cleared only
        ' after CheckWinnerQuatorze has run.
        CheckQuatorze = True
        LblPlayerName.Text = My.Settings.Pname & " Declaring Quatorze."
        BtnPass.Visible = True
        BtnPass.BringToFront()
        TSGenInfo.Text = My.Settings.Pname & " click cards then 'Declare' or click 'Pass'."
        SortSouthSame()
        BtnDeclare.Visible = True
        FirstTime = True
        ' PlayersTurn is True only while DoEventAction runs. ClickForPointsSouth returns at once
        ' when it is False.
        PlayersTurn = True

        DoEventAction()

        PlayersTurn = False

        ' NumQuatorzeMade(Players.South) is read as it stands after DoEventAction returns. 0
        ' reports a pass, 3 a trio and 4 a quatorze, and any other value is not announced.
        If NumQuatorzeMade(Players.South) = 0 Then
            UpdateStatus(My.Settings.Pname & " PASS.", 1)
        End If
        If NumQuatorzeMade(Players.South) = 3 Then
            UpdateStatus(My.Settings.Pname & " Trio.", 1)
        ElseIf NumQuatorzeMade(Players.South) = 4 Then
            UpdateStatus(My.Settings.Pname & " Quatorze.", 1)
        End If

        TSGenInfo.Text = My.Settings.Pname & " your opponent is checking Quotorze."

        ' North's check must come before CheckWinnerQuatorze, which compares both players'
        ' results.
        CheckQuatorzeNOne()
        CheckWinnerQuatorze()
        CheckQuatorze = False
    End Sub
    ''' <summary>
    ''' Reverse order to DeclaringQuatorzeSouth: North's quatorze is checked first, then South
    ''' replies during DoEventAction.
    ''' </summary>
    Private Sub DeclaringQuatorzeNorth()

        UpdateStatus("DECLARING QUATORZE", 1)
        UpdateStatus("---------------------------", 1)
        TSGenInfo.Text = My.Settings.Pname & "" & My.Settings.Nname & " is checking Quotorze."
        CheckQuatorzeNOne()
        CheckQuatorze = True
        BtnPass.Visible = True
        BtnPass.BringToFront()
        LblPlayerName.Text = My.Settings.Pname & " Replying Quatorze."
        TSGenInfo.Text = My.Settings.Pname & " click cards to declare or Pass."
        SortSouthSame()
        FirstTime = True
        PlayersTurn = True
        ' The Declare button is hidden for the reply, unlike when South declares first, where it
        ' is shown.
        BtnDeclare.Visible = False
        DoEventAction()
        ' PlayersTurn is cleared before CheckWinnerQuatorze, so clicks handled by
        ' ClickForPointsSouth stop counting once the reply is over.
        PlayersTurn = False
        CheckWinnerQuatorze()
        CheckQuatorze = False
    End Sub


    ''' <summary>
    ''' Finds South's single best set among the cards whose position is InHandPlayer and records its
    ''' size and rank without printing a score.
    ''' </summary>
    Private Sub CheckQuatorzePlayerOne()
        NumQuatorzeMade(Players.South) = 0

        ' Only tens, jacks, queens, kings and aces are counted, and other ranks fall through the
        ' ElseIf chain. The counters start at 0 as Byte locals.
        Dim ACount, JCount, QCount, KCount, TenCount As Byte
        Dim CardCount As Short

        For CardCount = 1 To 32
            If Cards(CardCount).Position = CardPosition.InHandPlayer Then
                If Cards(CardCount).Value = Ranks.Ten Then
                    TenCount += 1
                ElseIf Cards(CardCount).Value = Ranks.Jack Then
                    JCount += 1
                ElseIf Cards(CardCount).Value = Ranks.Queen Then
                    QCount += 1
                ElseIf Cards(CardCount).Value = Ranks.King Then
                    KCount += 1
                ElseIf Cards(CardCount).Value = Ranks.Ace Then
                    ACount += 1
                End If
            End If
        Next


        ' Sets of four are tested before any set of three, from ace down to ten, and the first
        ' match wins. For example, three aces and four jacks record Quatorze Jack, because JCount
        ' = 4 is tested before ACount = 3.
        If ACount = 4 Then
            NumQuatorzeMade(Players.South) = 4 : ValQuatorze(Players.South) = Ranks.Ace
            ' Ace and King quatorzes are announced only when South is elder. Every other match
            ' below is announced in both cases.
            If Elder = Players.South Then
                UpdateStatus(My.Settings.Pname & " Quatorze(4) Ace.", 1)
            End If
        ElseIf KCount = 4 Then
            NumQuatorzeMade(Players.South) = 4 : ValQuatorze(Players.South) = Ranks.King
            If Elder = Players.South Then
                UpdateStatus(My.Settings.Pname & " Quatorze(4) King.", 1)
            End If
        ElseIf QCount = 4 Then
            NumQuatorzeMade(Players.South) = 4 : ValQuatorze(Players.South) = Ranks.Queen
            UpdateStatus(My.Settings.Pname & " Quatorze(4) Queen.", 1)
        ElseIf JCount = 4 Then
            NumQuatorzeMade(Players.South) = 4 : ValQuatorze(Players.South) = Ranks.Jack
            UpdateStatus(My.Settings.Pname & " Quatorze(4) Jack.", 1)
        ElseIf TenCount = 4 Then
            NumQuatorzeMade(Players.South) = 4 : ValQuatorze(Players.South) = Ranks.Ten
            UpdateStatus(My.Settings.Pname & " Quatorze(4) Ten.", 1)
        ElseIf ACount = 3 Then
            NumQuatorzeMade(Players.South) = 3 : ValQuatorze(Players.South) = Ranks.Ace
            UpdateStatus(My.Settings.Pname & " Trio(3) Ace.", 1)
        ElseIf KCount = 3 Then
            NumQuatorzeMade(Players.South) = 3 : ValQuatorze(Players.South) = Ranks.King
            UpdateStatus(My.Settings.Pname & " Trio(3) King.", 1)
        ElseIf QCount = 3 Then
            NumQuatorzeMade(Players.South) = 3 : ValQuatorze(Players.South) = Ranks.Queen
            UpdateStatus(My.Settings.Pname & " Trio(3) Queen.", 1)
        ElseIf JCount = 3 Then
            NumQuatorzeMade(Players.South) = 3 : ValQuatorze(Players.South) = Ranks.Jack
            UpdateStatus(My.Settings.Pname & " Trio(3) Jack.", 1)
        ElseIf TenCount = 3 Then
            NumQuatorzeMade(Players.South) = 3 : ValQuatorze(Players.South) = Ranks.Ten
            UpdateStatus(My.Settings.Pname & " trio(3) Ten.", 1)
        Else
            ' No set of three or four leaves a count of 0 and NoRank.
            NumQuatorzeMade(Players.South) = 0 : ValQuatorze(Players.South) = Ranks.NoRank
        End If

    End Sub

    ''' <summary>
    ''' Unlike CheckQuatorzePlayerOne, every matching rank prints its own score, because each test
    ''' is a separate If rather than an ElseIf.
    ''' </summary>
    Private Sub CheckQuatorzePlayerTwo()
        NumQuatorzeMade(Players.South) = 0

        Dim ACount As Byte = 0
        Dim JCount As Byte = 0
        Dim QCount As Byte = 0
        Dim KCount As Byte = 0
        Dim TenCount As Byte = 0
        Dim CardCount As Short

        For CardCount = 1 To 32
            If Cards(CardCount).Position = CardPosition.InHandPlayer Then
                If Cards(CardCount).Value = Ranks.Ten Then
                    TenCount += 1
                ElseIf Cards(CardCount).Value = Ranks.Jack Then
                    JCount += 1
                ElseIf Cards(CardCount).Value = Ranks.Queen Then
                    QCount += 1
                ElseIf Cards(CardCount).Value = Ranks.King Then
                    KCount += 1
                ElseIf Cards(CardCount).Value = Ranks.Ace Then
                    ACount += 1
                End If
            End If
        Next


        ' A set of four prints 14. For example, four aces and four kings print 14 twice, and
        ' ValQuatorze(Players.South) ends as King.
        If ACount = 4 Then
            NumQuatorzeMade(Players.South) = 4 : ValQuatorze(Players.South) = Ranks.Ace
            PrintScoreQuatorze(Players.South, 14)
        End If
        If KCount = 4 Then
            NumQuatorzeMade(Players.South) = 4 : ValQuatorze(Players.South) = Ranks.King
            PrintScoreQuatorze(Players.South, 14)
        End If
        If QCount = 4 Then
            NumQuatorzeMade(Players.South) = 4 : ValQuatorze(Players.South) = Ranks.Queen
            PrintScoreQuatorze(Players.South, 14)
        End If
        If JCount = 4 Then
            NumQuatorzeMade(Players.South) = 4 : ValQuatorze(Players.South) = Ranks.Jack
            PrintScoreQuatorze(Players.South, 14)
        End If
        If TenCount = 4 Then
            NumQuatorzeMade(Players.South) = 4 : ValQuatorze(Players.South) = Ranks.Ten
            PrintScoreQuatorze(Players.South, 14)
        End If

        ' A set of three prints 3, and these are tested after the fours. For example, four queens
        ' and three tens print 14 and then 3.
        If ACount = 3 Then
            NumQuatorzeMade(Players.South) = 3 : ValQuatorze(Players.South) = Ranks.Ace
            PrintScoreQuatorze(Players.South, 3)
        End If
        If KCount = 3 Then
            NumQuatorzeMade(Players.South) = 3 : ValQuatorze(Players.South) = Ranks.King
            PrintScoreQuatorze(Players.South, 3)
        End If
        If QCount = 3 Then
            NumQuatorzeMade(Players.South) = 3 : ValQuatorze(Players.South) = Ranks.Queen
            PrintScoreQuatorze(Players.South, 3)
        End If
        If JCount = 3 Then
            NumQuatorzeMade(Players.South) = 3 : ValQuatorze(Players.South) = Ranks.Jack
            PrintScoreQuatorze(Players.South, 3)
        End If
        If TenCount = 3 Then
            NumQuatorzeMade(Players.South) = 3 : ValQuatorze(Players.South) = Ranks.Ten
            PrintScoreQuatorze(Players.South, 3)
        End If

        ' After all printing, South's count and rank are reset, so callers reading NumQuatorzeMade
        ' or ValQuatorze afterwards see 0 and NoRank whatever was printed.
        NumQuatorzeMade(Players.South) = 0 : ValQuatorze(Players.South) = Ranks.NoRank

    End Sub
#End Region

End Class
