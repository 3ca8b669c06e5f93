''' <summary>
''' The enums, card records, game state and set-up functions shared by the Table files.
''' In every two-slot array index 1 is the player (South) and index 2 is North.
''' </summary>
Module ModVarsSetUpFuntions
    Public Enum Players
        NoPlayer = 0
        South = 1
        North = 2
    End Enum
    ''' <summary>
    ''' The hands share their values with Players, so a Position can be compared with a player.
    ''' </summary>
    Public Enum CardPosition
        TheDeck = 0
        InHandPlayer = Players.South
        InHandOpponent = Players.North
        Talon
        DiscardedP
        DiscardedN
    End Enum
    Public Enum Suits
        NoSuit = 0
        Diamonds
        Clubs
        Hearts
        Spades
    End Enum
    Public Enum Ranks
        NoRank = 0
        Seven = 7
        Eight
        Nine
        Ten
        Jack
        Queen
        King
        Ace
    End Enum
    Public Enum Mode
        Normal = 1
    End Enum

    Public Structure PlayingCard
        Public Position As CardPosition
        Public Played As Boolean
        Public TheSuit As Suits
        Public Value As Ranks
        ''' <summary>Pip value for point: Ace 11, King, Queen and Jack 10, others their number.</summary>
        Public CardCount As Byte
        Public CardImage As Image
    End Structure

    Public Cards(32) As PlayingCard
    Public TheCards(32) As PictureBox
    Public Card As PictureBox
    Public CardsHand() As Short

    Public GameScores(2) As Integer
    Public NumPointsMade(2) As Byte
    Public CardPipValues(2) As Short
    Public SuitPoints(2) As Suits
    Public PointToBeMade(2) As Boolean
    Public NumSequenceMade(2) As Byte
    Public HighestCardSequence(2) As Ranks
    Public TheSeqSuit(2) As Suits
    Public SeqToBeMade(2) As Boolean
    Public ValSequenceNorth(2) As Byte
    Public NumQuatorzeMade(2) As Byte
    Public ValQuatorze(2) As Ranks
    Public QuatorzeToBeMade(2) As Boolean
    Public NumTricksWon(2) As Byte

    Public Dealer, Elder, FirstPlayer, TrickWinner As Players
    Public FirstCardPlayed, SecondCardPlayed, LastClickedSeq As Short
    Public NumTalon As Short
    Public NumDeals As Byte
    Public DelayMS As Integer
    Public PlayersTurn, ActionCompleted, FirstTime, Selecting, GettingDealer, PlayingTheCards, GameStarted As Boolean
    Public CheckPoints, CheckSequence, CheckQuatorze, PiqueMade, RepiqueMade As Boolean

    ''' <summary>
    ''' Waits DelayMS milliseconds while the window keeps answering clicks and repaints.
    ''' </summary>
    Public Sub PauseIt()
        Dim Watch As Stopwatch = Stopwatch.StartNew()
        Do While Watch.ElapsedMilliseconds < DelayMS
            Application.DoEvents()
            Threading.Thread.Sleep(1)
        Loop
    End Sub

    Public Sub CardSndSlow()
        My.Computer.Audio.Play(My.Resources.CardSlide, AudioPlayMode.Background)
    End Sub

    Public Sub PlayCardDown()
        My.Computer.Audio.Play(My.Resources.CardDown, AudioPlayMode.Background)
    End Sub

    ''' <summary>
    ''' Gives each card its face picture, the resources Card1 to Card32 in deck order.
    ''' </summary>
    Public Sub GetThePicCard()
        For I As Short = 1 To 32
            Cards(I).CardImage = CType(My.Resources.ResourceManager.GetObject("Card" & I), Image)
        Next
    End Sub

    ''' <summary>
    ''' Cards 1-8 are diamonds, 9-16 clubs, 17-24 hearts and 25-32 spades, each Seven to Ace.
    ''' </summary>
    Public Sub NameCards()
        For I As Short = 1 To 32
            Cards(I).TheSuit = CType((I - 1) \ 8 + 1, Suits)
            Cards(I).Value = CType((I - 1) Mod 8 + Ranks.Seven, Ranks)
            Select Case Cards(I).Value
                Case Ranks.Ace
                    Cards(I).CardCount = 11
                Case Ranks.Jack, Ranks.Queen, Ranks.King
                    Cards(I).CardCount = 10
                Case Else
                    Cards(I).CardCount = Cards(I).Value
            End Select
        Next
    End Sub
End Module
