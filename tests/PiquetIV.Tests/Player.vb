Imports System.Reflection
Imports System.Runtime.ExceptionServices
Imports System.Threading

<Assembly: CollectionBehavior(DisableTestParallelization:=True)>

''' <summary>
''' Runs the program's Table form on a UI thread of its own, with settings and sound kept to this
''' test run, and lets a Player answer its waits.
''' </summary>
Friend Module Harness
    Friend ReadOnly Property Settings As Global.PiquetIV.My.MySettings
        Get
            Return Global.PiquetIV.My.MySettings.Default
        End Get
    End Property
    Private ReadOnly Home As String = IO.Path.Combine(IO.Path.GetTempPath(), "PiquetIV.Tests." & Process.GetCurrentProcess().Id)

    Sub New()
        Environment.SetEnvironmentVariable("XDG_DATA_HOME", Home)
        Environment.SetEnvironmentVariable("XDG_CONFIG_HOME", Home)
        Environment.SetEnvironmentVariable("ALSA_CONFIG_PATH", IO.Path.Combine(AppDomain.CurrentDomain.BaseDirectory, "asound.conf"))
    End Sub

    ''' <summary>
    ''' Opens a new Table on fresh settings with the shortest delay, and runs Body on its thread.
    ''' </summary>
    Friend Sub Play(Body As Action(Of Table, Player), Optional Seconds As Integer = 90)
        Dim Failure As Exception = Nothing
        Dim Worker As New Thread(
            Sub()
                Dim Form As Table = Nothing
                Dim Bot As Player = Nothing
                Try
                    If IO.Directory.Exists(Home) Then IO.Directory.Delete(Home, True)
                    Settings.Reload()
                    Settings.Speed = 1
                    GameStarted = False : PlayersTurn = False : ActionCompleted = False : Selecting = False
                    GettingDealer = False : PlayingTheCards = False : CheckPoints = False : CheckSequence = False : CheckQuatorze = False
                    Form = New Table()
                    Form.Show()
                    Bot = New Player(Form)
                    Body(Form, Bot)
                Catch ex As Exception
                    Failure = ex
                Finally
                    If Bot IsNot Nothing Then Bot.Clock.Stop()
                    If Form IsNot Nothing Then Form.Dispose()
                End Try
            End Sub)
        Worker.IsBackground = True
        Worker.SetApartmentState(ApartmentState.STA)
        Worker.Start()
        If Not Worker.Join(Seconds * 1000) Then Throw New TimeoutException("The program is still waiting for the player.")
        If Failure IsNot Nothing Then ExceptionDispatchInfo.Capture(Failure).Throw()
    End Sub

    ''' <summary>Calls one of Table's own methods, private ones included.</summary>
    Friend Function Run(Form As Table, Name As String, ParamArray Args() As Object) As Object
        Try
            Return GetType(Table).GetMethod(Name, BindingFlags.NonPublic Or BindingFlags.Public Or BindingFlags.Instance).Invoke(Form, Args)
        Catch ex As TargetInvocationException
            ExceptionDispatchInfo.Capture(ex.InnerException).Throw()
            Throw
        End Try
    End Function

    ''' <summary>Clicks a card the way the mouse does.</summary>
    Friend Sub ClickCard(Card As Integer)
        GetType(Control).GetMethod("OnClick", BindingFlags.NonPublic Or BindingFlags.Instance).Invoke(TheCards(Card), {EventArgs.Empty})
    End Sub

    Friend Function Held(Where As CardPosition) As List(Of Integer)
        Return Enumerable.Range(1, 32).Where(Function(c) Cards(c).Position = Where).ToList()
    End Function

    ''' <summary>Puts the given cards in South's and North's hands, the rest back in the deck.</summary>
    Friend Sub Give(South As Integer(), North As Integer())
        For c As Integer = 1 To 32
            Cards(c).Position = CardPosition.TheDeck
            Cards(c).Played = False
        Next
        For Each c As Integer In South : Cards(c).Position = CardPosition.InHandPlayer : Next
        For Each c As Integer In North : Cards(c).Position = CardPosition.InHandOpponent : Next
    End Sub

    ''' <summary>The card of a suit and rank, as the deck numbers them.</summary>
    Friend Function CardOf(Rank As Ranks, Suit As Suits) As Integer
        Return (Suit - 1) * 8 + Rank - Ranks.Seven + 1
    End Function

    ''' <summary>Lets the window work until Done holds.</summary>
    Friend Sub PumpUntil(Done As Func(Of Boolean))
        Do Until Done()
            Application.DoEvents()
            Thread.Sleep(1)
        Loop
    End Sub
End Module

''' <summary>
''' Plays South: each time the program waits, it clicks what a player would, and it answers
''' every message box and InputBox, keeping their texts in Messages.
''' </summary>
Friend Class Player
    Public ReadOnly Messages As New List(Of String)
    ''' <summary>Gets the name of the wait; returns True when the test answered it itself.</summary>
    Public Hook As Func(Of String, Boolean)
    Public DealsToClick As Integer
    Public Answer As String = ""
    ''' <summary>False leaves the program's waits alone, but for Carry On.</summary>
    Public Plays As Boolean = True
    Public SayYes As Boolean = True
    Friend WithEvents Clock As New Windows.Forms.Timer With {.Interval = 5}
    Private ReadOnly Form As Table
    Private Busy As Boolean

    Public Sub New(Form As Table)
        Me.Form = Form
        Clock.Start()
    End Sub

    Public Function Said(Part As String) As Boolean
        Return Messages.Any(Function(m) m.Contains(Part))
    End Function

    Public Function Log() As String
        Return Form.StatusArea.Text
    End Function

    Private Sub Clock_Tick(sender As Object, e As EventArgs) Handles Clock.Tick
        If AnswerDialog() OrElse Busy Then Return
        Dim Wait As String = CurrentWait()
        If Wait Is Nothing Then Return
        Busy = True
        Form.BeginInvoke(New Action(Sub() Act(Wait)))
    End Sub

    Private Function CurrentWait() As String
        If ActionCompleted Then Return Nothing
        If Form.BtnCarryOn.Visible Then Return "CarryOn"
        If Form.BtnDealCards.Visible AndAlso DealsToClick > 0 Then Return "Deal"
        If Not PlayersTurn OrElse Not Plays Then Return Nothing
        If GettingDealer Then Return "Cut"
        If Selecting Then Return "Discard"
        If CheckPoints Then Return "Point"
        If CheckSequence Then Return "Sequence"
        If CheckQuatorze Then Return "Quatorze"
        If PlayingTheCards Then Return "Play"
        Return Nothing
    End Function

    Private Sub Act(Wait As String)
        If CurrentWait() <> Wait Then
            Busy = False
        ElseIf Wait = "Deal" Then
            DealsToClick -= 1
            Busy = False
            Form.BtnDealCards.PerformClick()
        Else
            If Hook Is Nothing OrElse Not Hook(Wait) Then Move(Wait)
            Busy = False
        End If
    End Sub

    ''' <summary>What a plain player does: cut, change one card, declare a point, pass, follow suit.</summary>
    Public Sub Move(Wait As String)
        Dim Hand As List(Of Integer) = Held(CardPosition.InHandPlayer)
        Select Case Wait
            Case "CarryOn" : Form.BtnCarryOn.PerformClick()
            Case "Cut" : ClickCard(32)
            Case "Discard"
                ClickCard(Hand(0))
                Form.BtnDiscard.PerformClick()
            Case "Point"
                For Each c As Integer In Hand.Where(Function(h) Cards(h).TheSuit = Cards(Hand(0)).TheSuit)
                    ClickCard(c)
                Next
                Form.BtnDeclare.PerformClick()
            Case "Sequence", "Quatorze" : Form.BtnPass.PerformClick()
            Case "Play"
                Dim Follow As List(Of Integer) = Hand
                If FirstPlayer = Players.North Then Follow = Hand.Where(Function(h) Cards(h).TheSuit = Cards(FirstCardPlayed).TheSuit).ToList()
                ClickCard(If(Follow.Count > 0, Follow(0), Hand(0)))
        End Select
    End Sub

    Private Function AnswerDialog() As Boolean
        For Each Open As Form In Application.OpenForms
            If Open Is Form Then Continue For
            Dim Shown As FieldInfo = Open.GetType().GetField("msgbox_text", BindingFlags.NonPublic Or BindingFlags.Instance)
            Dim Text As String = Open.Text & ": " & String.Join(" ", Open.Controls.Cast(Of Control)().Select(Function(c) c.Text))
            If Shown IsNot Nothing Then Text &= CStr(Shown.GetValue(Open))
            Messages.Add(Text)
            For Each Box As TextBox In Open.Controls.OfType(Of TextBox)().Where(Function(t) Not t.ReadOnly)
                Box.Text = Answer
            Next
            Dim Buttons As List(Of Button) = Open.Controls.OfType(Of Button)().ToList()
            Dim Choice As Button = Buttons.FirstOrDefault(Function(b) b.Text = If(SayYes, "Yes", "No"))
            If Choice Is Nothing Then Choice = If(TryCast(Open.AcceptButton, Button), Buttons(0))
            Choice.PerformClick()
            Return True
        Next
        Return False
    End Function
End Class
