' Deals the 32-card pack, builds an image for each card and handles clicks on those images for the
' Table form. SortPlacePack creates one hidden PictureBox per card and tags it with its index, so
' Cards(i) and TheCards(i) describe the same card. ActualDeal gives North and South twelve cards
' each in threes. It then lays the cards left in the deck face down as the talon and starts play.
' card_Click reads the clicked card's index from its Tag and passes it to whichever game-phase
' flag is set.
Partial Public Class Table
    Inherits System.Windows.Forms.Form

#Region "Dealing"
    'this is dealing
    Private Sub ActualDeal(ByVal Dealer As Players)
        'Start by Sending the cards to the to each player 
        '  commence from the player to left of the dealer
        Select Case Dealer
            ' South deals, so North receives first; four rounds of three each give both players
            ' twelve cards, 24 in all, leaving eight in the deck.
            Case Players.South
                SendGetCardNorth() 'North 3
                SendGetCardNorth()
                SendGetCardNorth()
                SendGetCardSouth() 'South 3
                SendGetCardSouth()
                SendGetCardSouth()
                SendGetCardNorth() 'North  3
                SendGetCardNorth()
                SendGetCardNorth()
                SendGetCardSouth() 'South 3
                SendGetCardSouth()
                SendGetCardSouth()
                SendGetCardNorth() 'North 3
                SendGetCardNorth()
                SendGetCardNorth()
                SendGetCardSouth() 'South 3
                SendGetCardSouth()
                SendGetCardSouth()
                SendGetCardNorth() 'North 3
                SendGetCardNorth()
                SendGetCardNorth()
                SendGetCardSouth() 'South 3
                SendGetCardSouth()
                SendGetCardSouth()
            ' This mirrors the South case, with South receiving first.
            Case Players.North
                SendGetCardSouth() 'South 3
                SendGetCardSouth()
                SendGetCardSouth()
                SendGetCardNorth() 'North 3
                SendGetCardNorth()
                SendGetCardNorth()
                SendGetCardSouth() 'South 3
                SendGetCardSouth()
                SendGetCardSouth()
                SendGetCardNorth() 'North 3
                SendGetCardNorth()
                SendGetCardNorth()
                SendGetCardSouth() 'South 3
                SendGetCardSouth()
                SendGetCardSouth()
                SendGetCardNorth() 'North 3
                SendGetCardNorth()
                SendGetCardNorth()
                SendGetCardSouth() 'South 3
                SendGetCardSouth()
                SendGetCardSouth()
                SendGetCardNorth() 'North 3
                SendGetCardNorth()
                SendGetCardNorth()
        End Select
        'now les it grab the cards from the deck
        'place the talon cards down (Hidden)
        Dim T As Short = 1
        ' These are Short, so adding 0.75 rounds each step to a whole pixel: 25 becomes 26 and 279
        ' becomes 278, giving each talon card a one-pixel stagger.
        Dim CountToRight As Short = 25
        Dim CountFromTop As Short = 279
        Do
            ' Only cards still in the deck after the deal become talon cards; dealt cards are
            ' skipped.
            If Cards(T).Position = CardPosition.TheDeck Then
                Cards(T).Position = CardPosition.Talon
                TheCards(T).Visible = True
                TheCards(T).Location = New Point(CountToRight, CountFromTop)
                ' Calling BringToFront in index order stacks later talon cards over earlier ones.
                TheCards(T).BringToFront()
                CountToRight += 0.75
                CountFromTop -= 0.75
            End If
            T += 1
        Loop Until T > 32
        ' Eight matches the 32 cards minus the 24 dealt above.
        NumTalon = 8
        LblTalon.Visible = True
        LblTalon.Text = "Talon:-" & NumTalon
        PlayGame()
    End Sub
#End Region
#Region "Sort the pack"
    ''' <summary>
    ''' ActualDeal and card_Click index TheCards and Cards at 1 to 32, which this loop fills.
    ''' </summary>
    Public Sub SortPlacePack()
        Dim c As Short = 1
        Do
            'Create Back Of Card
            Card = New PictureBox
            Cards(c).Position = CardPosition.TheDeck
            Card.Visible = False
            Card.Image = My.Resources.Back
            Card.BorderStyle = BorderStyle.None
            Card.BackColor = Color.Black
            Card.Size = New System.Drawing.Size(71, 96)
            ' The Tag holds the index that card_Click reads back to find this card in Cards and
            ' TheCards.
            Card.Tag = c
            Card.Padding = New Windows.Forms.Padding(1, 1, 1, 1)
            Card.Parent = Me
            ' Every card shares one click handler, and the Tag tells them apart.
            AddHandler Card.Click, AddressOf card_Click
            TheCards(c) = Card
            TheCards(c).Visible = False
            c += 1
        Loop Until c > 32
    End Sub
#End Region
#Region "Click on each card"
    Private Sub card_Click(ByVal sender As Object, ByVal e As EventArgs)
        Dim cardNumber As Integer
        ' Clicks outside the player's turn are ignored, as are clicks on the opponent's hand,
        ' discarded cards and talon cards.
        If PlayersTurn = False Then Exit Sub
        cardNumber = sender.Tag
        If Cards(cardNumber).Position = CardPosition.InHandOpponent Then Exit Sub
        If Cards(cardNumber).Position = CardPosition.DiscardedN Then Exit Sub
        If Cards(cardNumber).Position = CardPosition.Talon Then Exit Sub
        If Cards(cardNumber).Position = CardPosition.DiscardedP Then Exit Sub
        ' The phase flags are tested in a fixed order and only the first one set handles the
        ' click, so if two are set the later one never runs.
        If GettingDealer Then
            GetDealer()
            GettingDealer = False
            ActionCompleted = True
            Exit Sub
        End If
        If Selecting Then
            PlayersTurn = True
            FirstTime = True
            SelectToDiscard(cardNumber)
            Exit Sub
        End If
        If CheckPoints Then
            ClickForPointsSouth(cardNumber)
            Exit Sub
        End If
        If CheckSequence Then
            ClickForSequencePElderFirst(cardNumber)
            Exit Sub
        End If
        If CheckQuatorze Then
            PlayersTurn = True
            ClickForQuatorze(cardNumber)
            Exit Sub

        End If
        If PlayingTheCards Then
            ' they both can`t play a card
            Dim cc As Short
            ' When South leads, any card may be played; it goes to the lower table spot and
            ' becomes FirstCardPlayed.
            If FirstPlayer = Players.South Then
                'just play the card (south is first)
                Cards(cardNumber).Position = CardPosition.TheDeck
                Cards(cardNumber).Played = True
                FirstCardPlayed = cardNumber
                FirstPlayer = Players.South
                TheCards(cardNumber).Location = New Point(260, 340)
                TheCards(cardNumber).BringToFront()
                PlayCardDown()
                SortSouthSuits()
                ActionCompleted = True
            Else
                'this must follow the suit if possible
                Dim CanPlay As Boolean
                ' This scans the player's hand for any card of the led suit; finding one obliges
                ' the player to follow.
                cc = 1
                Do
                    If Cards(cc).Position = CardPosition.InHandPlayer Then
                        If Cards(cc).TheSuit = Cards(FirstCardPlayed).TheSuit Then
                            CanPlay = True
                            Exit Do
                        End If
                    End If
                    cc += 1
                Loop Until cc > 32
                ' For example, if hearts are led and the player holds a heart but clicks a spade,
                ' the message shows and the spade stays in hand; with no heart held, the spade is
                ' accepted.
                If CanPlay Then
                    If Not Cards(cardNumber).TheSuit = Cards(FirstCardPlayed).TheSuit Then
                        MessageBox.Show(My.Settings.Pname & " you have a card of the suit led and must play it.", "Must follow suit if can", MessageBoxButtons.OK, MessageBoxIcon.Error, MessageBoxDefaultButton.Button1)
                        Exit Sub
                    End If
                End If
                Cards(cardNumber).Position = CardPosition.TheDeck
                Cards(cardNumber).Played = True
                SecondCardPlayed = cardNumber
                ' The reply sits at (260,300), just above the lead card at (260,340).
                TheCards(cardNumber).Location = New Point(260, 300)
                TheCards(cardNumber).BringToFront()
                PlayCardDown()
                SortSouthSuits()
                ' This is reached only when the card was accepted; a rejected off-suit click
                ' returns before it.
                ActionCompleted = True
            End If
        End If
    End Sub
#End Region
End Class
