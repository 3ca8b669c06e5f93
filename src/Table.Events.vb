' Event handlers and helpers for a two-player card table form, covering the menus, the buttons,
' the painted background, score reporting and random card picking. Menu handlers read and save
' player names and win counts in My.Settings and show them on labels. The declaring routines set a
' phase flag (CheckPoints, CheckSequence or CheckQuatorze) and PlayersTurn, then block in
' DoEventAction. That wait ends only when a button handler such as Pass, Declare or Carry On sets
' ActionCompleted to True. The Print* methods log each score to the status area, add it to the
' shared GameScores array and refresh that player's score label.
Imports System.Drawing.Drawing2D
Partial Public Class Table
    Inherits System.Windows.Forms.Form

    ''' <summary>
    ''' Shows the two saved win counters as they stand: NGWP for the player and NGWN for the
    ''' opponent.
    ''' </summary>
    Private Sub ShowStatisticsToolStripMenuItem_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles ShowStatisticsToolStripMenuItem.Click
        Dim TheMessageStr As String = _
            My.Settings.Pname & " you have won games " & My.Settings.NGWP & " against your opponent winning " & My.Settings.NGWN
        MessageBox.Show(TheMessageStr, "Games won record", MessageBoxButtons.OK, MessageBoxIcon.Information, MessageBoxDefaultButton.Button1)
    End Sub

    Private Sub EraseStatisticsToolStripMenuItem_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles EraseStatisticsToolStripMenuItem.Click
        ' With the YesNo style MsgBox returns vbYes or vbNo, so only a Yes answer zeroes and saves
        ' the counters; No leaves the settings untouched.
        Dim Response As Integer = MsgBox(My.Settings.Pname & " are you sure you wish to clear all the statistics?", MsgBoxStyle.YesNo, "Confirm erase statistics!")
        If Response = vbYes Then
            My.Settings.NGWP = 0
            My.Settings.NGWN = 0
            My.Settings.Save()
        ElseIf Response = vbNo Then
            Exit Sub
        End If
    End Sub

    Private Sub ChangeYourNameToolStripMenuItem_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles ChangeYourNameToolStripMenuItem.Click
        ' InputBox returns an empty string when cancelled, and whatever it returns is saved at
        ' once and shown on the label.
        Dim NameIn As String = InputBox("Please enter your name here", "Your Name")

        My.Settings.Pname = NameIn

        My.Settings.Save()
        LblPlayerName.Text = My.Settings.Pname
    End Sub

    Private Sub GiveOpponentNameToolStripMenuItem_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles GiveOpponentNameToolStripMenuItem.Click
        ' Same flow as the player's name, but it writes Nname and the North label.
        Dim NameIn As String = InputBox("Please enter your opponent's name", "Opponent Name")

        My.Settings.Nname = NameIn
        My.Settings.Save()
        LblNorthName.Text = My.Settings.Nname
    End Sub

    Private Sub NewGameToolStripMenuItem_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles NewGameToolStripMenuItem.Click

        ' Confirmation is asked only while a game is running; Button2 (No) is the default, so
        ' pressing Enter keeps the current game.
        If GameStarted Then
            Dim TheMessageStr As String = My.Settings.Pname & " you are in the middle of a game, are you sure you really wish to start a new game?."
            Dim ConfirmResult As Integer = MessageBox.Show(TheMessageStr, "Confirm New Game.", MessageBoxButtons.YesNo, MessageBoxIcon.Question, MessageBoxDefaultButton.Button2)
            If ConfirmResult = Windows.Forms.DialogResult.No Then
                Exit Sub
            End If
            ' Both branches clear GameStarted before dealing, so DealCards always starts from a
            ' not-started state.
            GameStarted = False
            DealCards()
        Else
            GameStarted = False
            DealCards()

        End If

    End Sub
    Protected Overrides Sub OnPaint(ByVal e As System.Windows.Forms.PaintEventArgs)
        Dim g As Graphics = e.Graphics
        ' The gradient vector runs from (0,0) to (Width,5), which is almost horizontal, so the
        ' fill shades from dark green at the left edge to sea green at the right edge.
        Dim lgBrush As LinearGradientBrush = New LinearGradientBrush(New Point(0, 0), _
            New Point(Me.Width, 5), Color.DarkGreen, Color.DarkSeaGreen)
        g.FillRectangle(lgBrush, Me.ClientRectangle)
        ' A new brush is made on every paint, so it is disposed here to release its GDI+ handle.
        lgBrush.Dispose()

    End Sub

    Private Sub TSSortSame_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles TSSortSame.Click
        SortSouthSame()
    End Sub

    Private Sub BtnDealCards_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles BtnDealCards.Click
        ' Hiding and disabling the button before dealing keeps a second click from starting
        ' another deal.
        BtnDealCards.Visible = False
        BtnDealCards.Enabled = False
        DealCards()
    End Sub


    Private Sub TSSortSuits_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles TSSortSuits.Click
        SortSouthSuits()
    End Sub

    Private Sub BtnNewGame_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles BtnNewGame.Click
        BtnNewGame.Visible = False
        DealCards()
    End Sub

    Private Sub BtnPass_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles BtnPass.Click
        ' Pass ends whichever declaration phase is active and zeroes South's count for it, so
        ' South scores nothing for that declaration.
        If CheckQuatorze Then
            CheckQuatorze = False
            NumQuatorzeMade(Players.South) = 0
            ' Setting ActionCompleted releases the DoEventAction loop that the declaring routine
            ' is blocked in.
            ActionCompleted = True
            BtnPass.Visible = False
            BtnDeclare.Visible = False
            LblPlayerName.Text = My.Settings.Pname
        End If
        If CheckPoints Then
            CheckPoints = False
            NumPointsMade(Players.South) = 0
            ActionCompleted = True
            BtnPass.Visible = False
            BtnDeclare.Visible = False
            LblPlayerName.Text = My.Settings.Pname
        End If
        If CheckSequence Then
            CheckSequence = False
            NumSequenceMade(Players.South) = 0
            ActionCompleted = True
            BtnPass.Visible = False
            BtnDeclare.Visible = False
            LblPlayerName.Text = My.Settings.Pname
        End If
    End Sub

    Private Sub BtnDiscard_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles BtnDiscard.Click
        BtnDiscard.Visible = False
        SelectingCardsSouth()
    End Sub

    Private Sub BtnCarryOn_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles BtnCarryOn.Click
        'This button makes the trick disappear, and the action Completed becomes true
        TheCards(FirstCardPlayed).Visible = False
        ' The pause between the two hides makes the cards of the trick vanish one after the other;
        ' both indices then return to 0 for the next trick.
        PauseIt()
        TheCards(SecondCardPlayed).Visible = False
        PauseIt()
        FirstCardPlayed = 0
        SecondCardPlayed = 0
        ActionCompleted = True
        BtnCarryOn.Visible = False
    End Sub

    Private Sub TSDeselect_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles TSDeselect.Click
        ' Each active phase has its own deselect routine, and every flag that is set gets its
        ' routine run.
        If Selecting = True Then
            DeSelectCardsSouth()
        End If
        If CheckPoints = True Then
            DeselectingCardsPoints()
        End If
        If CheckSequence = True Then
            DeselectingCardsSequence()
        End If
        If CheckQuatorze = True Then
            DeselectingCardsQuatorze()
        End If
    End Sub

    Private Sub BtnDeclare_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles BtnDeclare.Click
        If CheckQuatorze Then
            ' Quatorze and sequence need at least three clicked cards. On fewer, the handler exits
            ' with the flag still set, so the waiting loop keeps running and the player can click
            ' more cards or pass.
            If NumQuatorzeMade(Players.South) < 3 Then
                MessageBox.Show(My.Settings.Pname & " you must click a minimum of three cards or click DeSelect button and then Pass button", _
                                "Not enough cards clicked", MessageBoxButtons.OK, MessageBoxIcon.Error, MessageBoxDefaultButton.Button1)
                Exit Sub
            End If

            CheckQuatorze = False
        End If

        If CheckSequence Then
            If NumSequenceMade(Players.South) < 3 Then
                MessageBox.Show(My.Settings.Pname & " you must click a minimum of three cards or click DeSelect button and then Pass button", _
                                "Not enough cards clicked", MessageBoxButtons.OK, MessageBoxIcon.Error, MessageBoxDefaultButton.Button1)
                Exit Sub
            End If
            CheckSequence = False
        End If
        ' Points has no minimum card count, so clearing the flag is enough.
        If CheckPoints Then
            CheckPoints = False
        End If

        ' Re-sorting redraws South's hand after the clicked cards; ActionCompleted then lets the
        ' waiting declaring routine continue.
        SortSouthSuits()
        ActionCompleted = True
        PlayersTurn = False
        BtnDeclare.Visible = False
        BtnDeclare.Text = "Declare"
        BtnPass.Visible = False
        LblPlayerName.Text = My.Settings.Pname
    End Sub

    Private Sub PiquetHelpToolStripMenuItem_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles PiquetHelpToolStripMenuItem.Click
        Help1.ShowDialog()
    End Sub

    Private Sub ExitToolStripMenuItem_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles ExitToolStripMenuItem.Click
        ' Close and Application.Exit are followed by End, which stops the process immediately
        ' whatever is still running.
        Me.Close()
        Application.Exit()
        End

    End Sub

    Private Sub AboutToolStripMenuItem_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles AboutToolStripMenuItem.Click
        AboutBox1.ShowDialog()

    End Sub

    Private Sub Table_Load(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles MyBase.Load
        ' The card pictures and names are loaded and the pack is placed before any labels are set;
        ' both game scores start at zero on every launch.
        PauseIt()
        'get the picture for the cards and play
        GetThePicCard()
        'name the cards
        NameCards()
        'put the cards back in the pack
        SortPlacePack()
        'set player names on screen
        LblNorthName.Text = My.Settings.Nname
        LblPlayerName.Text = My.Settings.Pname
        Me.BringToFront()
        GameScores(Players.South) = 0
        GameScores(Players.North) = 0

        LblPscore.Text = My.Settings.Pname & " Game Score: " & GameScores(Players.South)
        LblNscore.Text = My.Settings.Nname & " Game Score: " & GameScores(Players.North)

        StatusArea.Clear()
        ' DelayMS takes the saved speed setting.
        DelayMS = My.Settings.Speed
        TSGenInfo.Text = My.Settings.Pname & " press F2 or use menu to start a new game."
        ' Mono registers a menu shortcut only when it is set after the item has its menu, so set F2 again.
        NewGameToolStripMenuItem.ShortcutKeys = Keys.None : NewGameToolStripMenuItem.ShortcutKeys = Keys.F2
    End Sub
    Private Sub PrintScoreSequence(ByVal Who As Players, ByVal TheScore As Byte)
        'print the number of cards in the sequence and the suit
        Select Case Who
            Case Players.South
                ' A suit of NoSuit prints nothing but still adds the score.
                If TheSeqSuit(Players.South) = Suits.Diamonds Then
                    UpdateStatus(My.Settings.Pname & " Score Seq. " & TheScore & " Diamonds.", 1)
                End If
                If TheSeqSuit(Players.South) = Suits.Clubs Then
                    UpdateStatus(My.Settings.Pname & " Score Seq. " & TheScore & " Clubs.", 1)
                End If
                If TheSeqSuit(Players.South) = Suits.Hearts Then
                    UpdateStatus(My.Settings.Pname & " Score Seq. " & TheScore & " Hearts.", 1)
                End If
                If TheSeqSuit(Players.South) = Suits.Spades Then
                    UpdateStatus(My.Settings.Pname & " Score Seq. " & TheScore & " Spades.", 1)
                End If
                ' The score is added after the message, so the label shows the new total; as a
                ' Byte parameter, one call adds at most 255.
                GameScores(Players.South) += TheScore
                LblPscore.Text = My.Settings.Pname & " Game Score: " & GameScores(Players.South)
            Case Players.North
                If TheSeqSuit(Players.North) = Suits.Diamonds Then
                    UpdateStatus(My.Settings.Nname & " Score Seq. " & TheScore & " Diamonds.", 1)
                End If
                If TheSeqSuit(Players.North) = Suits.Clubs Then
                    UpdateStatus(My.Settings.Nname & " Score Seq. " & TheScore & " Clubs.", 1)
                End If
                If TheSeqSuit(Players.North) = Suits.Hearts Then
                    UpdateStatus(My.Settings.Nname & " Score Seq. " & TheScore & " Hearts.", 1)
                End If
                If TheSeqSuit(Players.North) = Suits.Spades Then
                    UpdateStatus(My.Settings.Nname & " Score Seq. " & TheScore & " Spades.", 1)
                End If
                ' North mirrors South, using Nname and the North label.
                GameScores(Players.North) += TheScore
                LblNscore.Text = My.Settings.Nname & " Game Score: " & GameScores(Players.North)
        End Select
    End Sub
    Private Sub PrintScoreCardsPlayed(ByVal Who As Players, ByVal TheScore As Byte)
        ' Cards-played points are logged and added the same way as the other scores.
        Select Case Who
            Case Players.South
                UpdateStatus(My.Settings.Pname & " scores " & TheScore & " cards played.", 1)
                GameScores(Players.South) += TheScore
                LblPscore.Text = My.Settings.Pname & " Game Score: " & GameScores(Players.South)
            Case Players.North
                UpdateStatus(My.Settings.Nname & " scores " & TheScore & " cards played.", 1)
                GameScores(Players.North) += TheScore
                LblNscore.Text = My.Settings.Nname & " Game Score: " & GameScores(Players.North)
        End Select
    End Sub
    Private Sub PrintScoresPoints(ByVal Who As Players, ByVal TheScore As Short)
        Select Case Who
            Case Players.South
                ' The message shows the score followed by South's NumPointsMade value.
                UpdateStatus(My.Settings.Pname & " Scores " & TheScore & " Point " & NumPointsMade(Players.South), 1)
                GameScores(Players.South) += TheScore
                LblPscore.Text = My.Settings.Pname & " Score: " & GameScores(Players.South)
            Case Players.North
                UpdateStatus(My.Settings.Nname & " Scores " & TheScore & " Point " & NumPointsMade(Players.North), 1)
                GameScores(Players.North) += TheScore
                LblNscore.Text = My.Settings.Nname & " Score: " & GameScores(Players.North)
        End Select
    End Sub
    Private Function GetRandomNumber(Optional ByVal Low As Integer = 1, Optional ByVal High As Integer = 32) As Integer
        ' Random.Next excludes its upper bound, so High + 1 makes the range inclusive: the
        ' defaults give 1 to 32.
        Return objRandom.Next(Low, High + 1)
    End Function
    Private Sub DoEventAction()
        ' The flag is cleared on entry, so an earlier True cannot end this wait early, and cleared
        ' again on exit so the next wait starts clean.
        ActionCompleted = False
        Do
            ' DoEvents pumps window messages, so button clicks run their handlers while this loop
            ' spins, and one of them sets ActionCompleted.
            Application.DoEvents()
        Loop Until ActionCompleted
        ActionCompleted = False
    End Sub
    Private Function GetSingleCardTalon() As Integer
        Dim SuccessCardOk As Boolean = False
        Dim RandomCard As Integer
        ' Draws random indices in 1 to 32 and returns the first card whose position is Talon; the
        ' loop is left only through that Return.
        Do Until SuccessCardOk = True
            Randomize()
            RandomCard = GetRandomNumber()
            If RandomCard = 0 Then
                Continue Do
            End If
            If Cards(RandomCard).Position = CardPosition.Talon Then
                Return RandomCard
            End If
        Loop
        Return (0)
    End Function
    Private Function GetSingleCard() As Integer
        Dim SuccessCardOk As Boolean = False
        Dim RandomCard As Integer
        ' Same search as for the talon, but it returns a card still in TheDeck position.
        Do Until SuccessCardOk = True
            Randomize()
            RandomCard = GetRandomNumber()
            If RandomCard = 0 Then
                Continue Do
            End If
            If Cards(RandomCard).Position = CardPosition.TheDeck Then
                Return RandomCard
            End If
        Loop
        Return (0)
    End Function
    Private Sub PrintScoreQuatorze(ByVal Who As Players, ByVal TheScore As Short)
        Select Case Who
            Case Players.South
                ' Only 3 (Trio) and 14 (Quatorze) produce a message, but any value is still added
                ' to the game score.
                If TheScore = 3 Then
                    UpdateStatus(My.Settings.Pname & " Scores " & TheScore & " Trio.", 1)
                End If
                If TheScore = 14 Then
                    UpdateStatus(My.Settings.Pname & " Scores " & TheScore & " Quatorze", 1)
                End If
                GameScores(Players.South) += TheScore
                LblPscore.Text = My.Settings.Pname & " Game Score: " & GameScores(Players.South)
            Case Players.North
                If TheScore = 3 Then
                    UpdateStatus(My.Settings.Nname & " Scores " & TheScore & " Trio.", 1)
                End If
                If TheScore = 14 Then
                    UpdateStatus(My.Settings.Nname & " Scores " & TheScore & " Quatorze", 1)
                End If
                GameScores(Players.North) += TheScore
                LblNscore.Text = My.Settings.Nname & " Game Score: " & GameScores(Players.North)
        End Select
    End Sub
    Private Sub UpdateStatus(ByVal s As String, Optional ByVal WhiteSpace As Integer = 1)
        'print to screen adding carriage returns
        StatusArea.AppendText(s)
        ' WhiteSpace is the number of CR+LF pairs appended after the text; zero or a negative
        ' value adds none.
        If WhiteSpace > 0 Then
            For i As Integer = 1 To WhiteSpace
                StatusArea.AppendText(Chr(13) + Chr(10))
            Next
        End If
        'update 
        StatusArea.Update()
    End Sub
    Private Sub DeselectingCardsPoints()
        ' This resets South's point state to the start of the phase: FirstTime lets cards be
        ' clicked again, the pip total and count go to zero and the suit goes to NoSuit.
        FirstTime = True
        CardPipValues(Players.South) = 0  'reset this to zero as well
        NumPointsMade(Players.South) = 0
        TheSeqSuit(Players.South) = Suits.NoSuit
        ' Re-sorting redraws the hand so the earlier clicks no longer show.
        SortSouthSuits()
    End Sub
    Private Sub DeclaringPointsSouth()
        'send message to the message area 
        UpdateStatus("DECLARING POINTS", 1)
        UpdateStatus("------------------------", 1)
        LblPlayerName.Text = My.Settings.Pname & " Declaring Point."
        TSGenInfo.Text = My.Settings.Pname & " click cards for Points then 'Declare'."
        ' South declares first here, so Declare stays hidden until cards are clicked and no Pass
        ' button is shown.
        BtnDeclare.Visible = False
        'FirstTime shows if first time on screen allowing card to be clicked
        FirstTime = True
        CheckPoints = True
        PlayersTurn = True
        ' This blocks until Declare sets ActionCompleted; North's points are worked out only after
        ' South has finished.
        DoEventAction()
        CheckPoints = False
        PlayersTurn = False

        'get the North points
        TSGenInfo.Text = My.Settings.Nname & " is checking Point."
        GetThePointsNorth()
        'now check who is the winner of the points
        CheckWinnerPoints()
    End Sub

    Private Sub DeclaringPointsNorth()
        'send message to the message area 
        UpdateStatus("DECLARING POINTS", 1)
        UpdateStatus("------------------------", 1)
        TSGenInfo.Text = My.Settings.Nname & " is checking Points."
        ' Here North declares first, and South then responds to it.
        GetThePointsNorth()
        TSGenInfo.Text = My.Settings.Pname & " click cards for Points then 'Declare or click 'Pass"
        '20/04/14 changed as Pass button needed after declared
        BtnPass.Visible = True
        BtnDeclare.Visible = False
        'FirstTime shows if first time on screen allowing card to be clicked
        FirstTime = True
        CheckPoints = True
        PlayersTurn = True
        LblPlayerName.Text = My.Settings.Pname & " Responding Point."
        ' This blocks until either Declare or Pass sets ActionCompleted, then both flags are
        ' cleared before the winner is decided.
        DoEventAction()
        PlayersTurn = False
        CheckPoints = False
        'now check who is the winner of the points
        CheckWinnerPoints()
    End Sub
End Class
