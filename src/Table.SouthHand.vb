Partial Public Class Table
    Inherits System.Windows.Forms.Form

    ''' <summary>
    ''' Lays out the hand in eight passes, one per rank from Seven up to Ace, so the cards end up
    ''' grouped by rank. Within one rank they keep deck index order. Each card sits 40 pixels right
    ''' of the one before, starting at X 20, so a twelve-card hand ends at X 460.
    ''' </summary>
    Private Sub SortSouthSame() 'This works fine--
        'Reorders the cards in the player's hand by rank
        Dim XCordinate As Short = 20
        Dim YCordinate As Short = 490
        ' Only cards still in the hand are placed. Cards marked to discard stay where they are.
        For XX As Short = 1 To 32 'Longest set of Sorts
            If Cards(XX).Position = CardPosition.InHandPlayer Then
                If Cards(XX).Value = Ranks.Seven Then 'remember sorting emulates the O's
                    TheCards(XX).Image = Cards(XX).CardImage
                    TheCards(XX).Location = New Point(XCordinate, YCordinate)
                    TheCards(XX).BringToFront()
                    TheCards(XX).Padding = New Padding(0, 0, 0, 0)
                    TheCards(XX).BorderStyle = BorderStyle.None
                XCordinate += 40
                End If
            End If
        Next

        For XX As Short = 1 To 32
            If Cards(XX).Position = CardPosition.InHandPlayer Then
                If Cards(XX).Value = Ranks.Eight Then 'remember sorting emulates the O's
                    TheCards(XX).Image = Cards(XX).CardImage
                    TheCards(XX).Location = New Point(XCordinate, YCordinate)
                    TheCards(XX).BringToFront()
                    TheCards(XX).Padding = New Padding(0, 0, 0, 0)
                    TheCards(XX).BorderStyle = BorderStyle.None
                XCordinate += 40
                End If
            End If
        Next

        For XX As Short = 1 To 32
            If Cards(XX).Position = CardPosition.InHandPlayer Then
                If Cards(XX).Value = Ranks.Nine Then 'remember sorting emulates the O's
                    TheCards(XX).Image = Cards(XX).CardImage
                    TheCards(XX).Location = New Point(XCordinate, YCordinate)
                    TheCards(XX).BringToFront()
                    TheCards(XX).Padding = New Padding(0, 0, 0, 0)
                    TheCards(XX).BorderStyle = BorderStyle.None
                XCordinate += 40
                End If
            End If
        Next

        For XX As Short = 1 To 32
            If Cards(XX).Value = Ranks.Ten Then 'KEY YES the value not the Xx
                If Cards(XX).Position = CardPosition.InHandPlayer Then
                    TheCards(XX).Image = Cards(XX).CardImage
                    TheCards(XX).Location = New Point(XCordinate, YCordinate)
                    TheCards(XX).BringToFront()
                    TheCards(XX).Padding = New Padding(0, 0, 0, 0)
                    TheCards(XX).BorderStyle = BorderStyle.None
                    XCordinate += 40
                End If
            End If
        Next

        For XX As Short = 1 To 32
            If Cards(XX).Position = CardPosition.InHandPlayer Then
                If Cards(XX).Value = Ranks.Jack Then 'remember sorting emulates the O's
                    TheCards(XX).Image = Cards(XX).CardImage
                    TheCards(XX).Location = New Point(XCordinate, YCordinate)
                    TheCards(XX).BringToFront()
                    TheCards(XX).Padding = New Padding(0, 0, 0, 0)
                    TheCards(XX).BorderStyle = BorderStyle.None
                XCordinate += 40
                End If
            End If
        Next

        For XX As Short = 1 To 32
            If Cards(XX).Position = CardPosition.InHandPlayer Then
                If Cards(XX).Value = Ranks.Queen Then 'remember sorting emulates the O's
                    TheCards(XX).Image = Cards(XX).CardImage
                    TheCards(XX).Location = New Point(XCordinate, YCordinate)
                    TheCards(XX).BringToFront()
                    TheCards(XX).Padding = New Padding(0, 0, 0, 0)
                    TheCards(XX).BorderStyle = BorderStyle.None
                XCordinate += 40
                End If
            End If
        Next

        For XX As Short = 1 To 32
            If Cards(XX).Position = CardPosition.InHandPlayer Then
                If Cards(XX).Value = Ranks.King Then 'remember sorting emulates the O's
                    TheCards(XX).Image = Cards(XX).CardImage
                    TheCards(XX).Location = New Point(XCordinate, YCordinate)
                    TheCards(XX).BringToFront()
                    TheCards(XX).Padding = New Padding(0, 0, 0, 0)
                    TheCards(XX).BorderStyle = BorderStyle.None
                XCordinate += 40
                End If
            End If
        Next

        For XX As Short = 1 To 32
            If Cards(XX).Position = CardPosition.InHandPlayer Then
                If Cards(XX).Value = Ranks.Ace Then 'remember sorting emulates the O's
                    TheCards(XX).Image = Cards(XX).CardImage
                    TheCards(XX).Location = New Point(XCordinate, YCordinate)
                    TheCards(XX).BringToFront()
                    TheCards(XX).Padding = New Padding(0, 0, 0, 0)
                    TheCards(XX).BorderStyle = BorderStyle.None
                XCordinate += 40
                End If
            End If
        Next
    End Sub

    Private Sub SortSouthSuits() 'Works fine
        'Lays out the cards in the player's hand in deck order
        Dim XCordinate As Short = 20
        Dim YCordinate As Short = 490
        ' Places the hand in deck index order, 40 pixels apart from X 20 at Y 490. This also drops
        ' any card raised for discard back onto the row once it is in the hand again.
        For XX As Short = 1 To 32
            If Cards(XX).Position = CardPosition.InHandPlayer Then
                TheCards(XX).Image = Cards(XX).CardImage
                TheCards(XX).Location = New Point(XCordinate, YCordinate)
                TheCards(XX).BringToFront()
                TheCards(XX).Padding = New Padding(0, 0, 0, 0)
                TheCards(XX).BorderStyle = BorderStyle.None
                XCordinate += 40 'increases the X coordinate to move card
            End If
        Next
    End Sub

    ''' <summary>
    ''' The card is marked before counting, so the count includes it. A selection beyond five cards,
    ''' or beyond what is left in the talon, is undone. With NumTalon at 3, the fourth card clicked
    ''' drops back into the hand.
    ''' </summary>
    Private Sub SelectToDiscard(ByVal TheCard As Short) 'Works fine
        'Deals with the player selecting a card to discard
        'Changes the position of the card, but doesn't change the YCordinate. Does remove card from selection and checks selection legal.
        Dim NumSelected As Short = 0
        BtnDiscard.Visible = True
        BtnDiscard.BringToFront()
        Cards(TheCard).Position = CardPosition.DiscardedP 'We change its position.
        TheCards(TheCard).Top -= 25 'Move the card upwards so it shows that it LooksLike
        For XX As Short = 1 To 32
            If Cards(XX).Position = CardPosition.DiscardedP Then
                NumSelected += 1
                TheCards(TheCard).Padding = New Padding(2, 2, 2, 2)
                TheCards(TheCard).BackColor = Color.Blue
                TheCards(TheCard).BorderStyle = BorderStyle.FixedSingle
                ' Checked inside the loop, so the method exits as soon as the count passes the
                ' limit. The card is lowered by the same 25 pixels it was raised.
                If NumSelected > 5 Or NumSelected > NumTalon Then
                    Cards(TheCard).Position = CardPosition.InHandPlayer 'reset card to what it was
                    TheCards(TheCard).Padding = New Padding(0, 0, 0, 0)
                    TheCards(TheCard).BackColor = Color.Blue
                    TheCards(TheCard).BorderStyle = BorderStyle.None
                    TheCards(TheCard).Top += 25 'Move the Card Down to show it is no longer selected
                    MessageBox.Show(My.Settings.Pname & " you cannot discard any more cards. Confirm or 'De-select at bottom'", "Too many selected", MessageBoxButtons.OK, MessageBoxIcon.Error, MessageBoxDefaultButton.Button1)
                    Exit Sub
                End If
            End If
        Next
    End Sub

    ''' <summary>
    ''' Unmarks every selected card. Only position, border and padding are reset here, so the
    ''' relayout at the end is what puts the raised cards back on the hand's row.
    ''' </summary>
    Private Sub DeSelectCardsSouth() 'Works fine
        For XX As Short = 1 To 32
            If Cards(XX).Position = CardPosition.DiscardedP Then
                Cards(XX).Position = CardPosition.InHandPlayer
                TheCards(XX).BorderStyle = BorderStyle.None
                TheCards(XX).Padding = New Padding(0, 0, 0, 0)
            End If
        Next
        Selecting = True
        SortSouthSuits()
    End Sub

    ''' <summary>
    ''' At least one card must be marked. Each marked card is moved to the action area and counted.
    ''' The same number of cards is then drawn from the talon in deck index order.
    ''' </summary>
    Private Sub SelectingCardsSouth() 'Works fine
        'Called when South has selected card/s to discard and lower button clicked.
        'Moves the selected card/s up to the card area, then plays the sound. Updates the Talon label.
        'Changes position of card/s. Need to move the same number of card/s from the Talon to the player's hand for a strict piquet.
        Dim XCordinate As Short = 300 'this XCordinate is used when moving cards to the card area to show their is a move happening.
        'Another will be used to actually moving the card that is highlighted
        Dim Selected As Short = 0
        Dim AnySelected As Boolean = False
        For XX As Short = 1 To 32 'to verify that the player has selected at least a card to discard
            If Cards(XX).Position = CardPosition.DiscardedP Then
                AnySelected = True
                Exit For
            End If
        Next
        If AnySelected = False Then
            MessageBox.Show(My.Settings.Pname & " you have not selected any cards to discard. You must select at least one card.", _
                                "No card selected", MessageBoxButtons.OK, MessageBoxIcon.Error, MessageBoxDefaultButton.Button1)
            Exit Sub
        End If

        'Move the card up to the action area
        For XX As Short = 1 To 32
            If Cards(XX).Position = CardPosition.DiscardedP Then
                ' Marked cards fan out to the right from 300 in steps of 20 at Y 375. Three cards
                ' land at 300, 320 and 340.
                TheCards(XX).Location = New Point(XCordinate, 375)
                TheCards(XX).BringToFront()
                TheCards(XX).BorderStyle = BorderStyle.None
                TheCards(XX).Padding = New Padding(0, 0, 0, 0)
                XCordinate += 20 'need to incPrease the XCordinate so the cards won't all be placed on top of each other
                Selected += 1 'counts how many cards
                PauseIt() 'Makes it realistic
                CardSndSlow()
            End If
        Next

        ' Discarded cards are no longer in the hand, so this closes the gaps they left in the row.
        SortSouthSuits()

        'Now replace the cards from the Talon to the player's hand.
        For XX As Short = 1 To 32
            If Cards(XX).Position = CardPosition.Talon Then
                Cards(XX).Position = CardPosition.InHandPlayer
                TheCards(XX).Image = Cards(XX).CardImage
                ' The drawn card is shown at the talon spot during the two pauses, then the
                ' relayout moves it into the hand.
                TheCards(XX).Location = New Point(128, 427)
                PauseIt()
                PauseIt()
                SortSouthSuits()
                NumTalon -= 1 'Reduce the talon number
                Selected -= 1
                LblTalon.Text = "Talon: " & NumTalon 'Update the number in the Talon

                ' Drawing stops once one card has come in for each one discarded. The talon label
                ' is hidden only when that draw emptied the talon.
                If Selected = 0 Then
                    If NumTalon = 0 Then
                        LblTalon.Visible = False
                    End If
                    Exit For
                Else : 'if we have run out of cards will exit the for loop earlier.
                End If
            Else : 'Goes to the next card in the deck/talon
            End If
        Next
        PlayersTurn = False
        ActionCompleted = True
        Selecting = False
    End Sub

    ''' <summary>
    ''' A suit wins outright only with strictly more cards than each other suit.
    ''' </summary>
    Private Function FindLongestSuit(ByVal Who As Players) As Suits
        'Checks for what the longest suit of the given player is, and returns the suit name. If zero cards then returns Suits.NoSuit
        Dim DiamondsCount As Byte
        Dim ClubsCount As Byte
        Dim HeartsCount As Byte
        Dim SpadesCount As Byte
        Dim DiamondsValue As Byte = 0
        Dim ClubsValue As Byte = 0
        Dim HeartsValue As Byte = 0
        Dim SpadesValue As Byte = 0
        DiamondsCount = 0 : DiamondsValue = 0
        ClubsCount = 0 : ClubsValue = 0
        HeartsCount = 0 : HeartsValue = 0
        SpadesCount = 0 : SpadesValue = 0

        For XX As Short = 1 To 32
            ' Position is compared with a Players value, so each Players value must equal the
            ' position of the cards in that player's hand.
            If Cards(XX).Position = Who Then
                If Cards(XX).TheSuit = Suits.Diamonds Then
                    DiamondsCount += 1
                    DiamondsValue += Cards(XX).CardCount
                End If
                If Cards(XX).TheSuit = Suits.Clubs Then
                    ClubsCount += 1
                    ClubsValue += Cards(XX).CardCount
                End If
                If Cards(XX).TheSuit = Suits.Hearts Then
                    HeartsCount += 1
                    HeartsValue += Cards(XX).CardCount
                End If
                If Cards(XX).TheSuit = Suits.Spades Then
                    SpadesCount += 1
                    SpadesValue += Cards(XX).CardCount
                End If
            End If
        Next
        'Longest suit has most cards, or if equal in number of cards has the highest value
        If DiamondsCount > ClubsCount And DiamondsCount > HeartsCount And DiamondsCount > SpadesCount Then Return Suits.Diamonds
        If ClubsCount > DiamondsCount And ClubsCount > HeartsCount And ClubsCount > SpadesCount Then Return Suits.Clubs
        If HeartsCount > ClubsCount And HeartsCount > DiamondsCount And HeartsCount > SpadesCount Then Return Suits.Hearts
        If SpadesCount > ClubsCount And SpadesCount > HeartsCount And SpadesCount > DiamondsCount Then Return Suits.Spades
        ' On a tie in count, a suit of four or more wins only if its value total beats every other
        ' suit's total, shorter suits included. Equal totals fall through to the steps below.
        If DiamondsCount >= 4 And DiamondsValue > ClubsValue And DiamondsValue > HeartsValue And DiamondsValue > SpadesValue Then Return Suits.Diamonds
        If ClubsCount >= 4 And ClubsValue > DiamondsValue And ClubsValue > HeartsValue And ClubsValue > SpadesValue Then Return Suits.Clubs
        If HeartsCount >= 4 And HeartsValue > DiamondsValue And HeartsValue > ClubsValue And HeartsValue > SpadesValue Then Return Suits.Hearts
        If SpadesCount >= 4 And SpadesValue > DiamondsValue And SpadesValue > HeartsValue And SpadesValue > ClubsValue Then Return Suits.Spades

        ' Otherwise the first suit in the order Diamonds, Clubs, Hearts, Spades with at least
        ' three cards wins, then two, then one. Four diamonds and four clubs of equal value give
        ' Diamonds, and a 3-3-3-3 hand gives Diamonds.
        If DiamondsCount >= 3 Then Return Suits.Diamonds
        If ClubsCount >= 3 Then Return Suits.Clubs
        If HeartsCount >= 3 Then Return Suits.Hearts
        If SpadesCount >= 3 Then Return Suits.Spades

        If DiamondsCount >= 2 Then Return Suits.Diamonds
        If ClubsCount >= 2 Then Return Suits.Clubs
        If HeartsCount >= 2 Then Return Suits.Hearts
        If SpadesCount >= 2 Then Return Suits.Spades

        If DiamondsCount >= 1 Then Return Suits.Diamonds
        If ClubsCount >= 1 Then Return Suits.Clubs
        If HeartsCount >= 1 Then Return Suits.Hearts
        If SpadesCount >= 1 Then Return Suits.Spades

        ' Still NoSuit only when the player holds no cards.
        Return Suits.NoSuit
    End Function

End Class
