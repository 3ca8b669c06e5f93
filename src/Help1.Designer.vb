<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class Help1
    Inherits System.Windows.Forms.Form

    'Form overrides dispose to clean up the component list.
    <System.Diagnostics.DebuggerNonUserCode()> _
    Protected Overrides Sub Dispose(ByVal disposing As Boolean)
        Try
            If disposing AndAlso components IsNot Nothing Then
                components.Dispose()
            End If
        Finally
            MyBase.Dispose(disposing)
        End Try
    End Sub

    'Required by the Windows Form Designer
    Private components As System.ComponentModel.IContainer

    'NOTE: The following procedure is required by the Windows Form Designer
    'It can be modified using the Windows Form Designer.  
    'Do not modify it using the code editor.
    <System.Diagnostics.DebuggerStepThrough()> _
    Private Sub InitializeComponent()
        Me.HelpText = New System.Windows.Forms.TextBox()
        Me.BtnClose = New System.Windows.Forms.Button()
        Me.SuspendLayout()
        '
        'HelpText
        '
        Me.HelpText.Location = New System.Drawing.Point(12, 12)
        Me.HelpText.Multiline = True
        Me.HelpText.Name = "HelpText"
        Me.HelpText.ReadOnly = True
        Me.HelpText.ScrollBars = System.Windows.Forms.ScrollBars.Vertical
        Me.HelpText.Size = New System.Drawing.Size(460, 400)
        Me.HelpText.TabIndex = 1
        Me.HelpText.Text = "PIQUET" & Global.Microsoft.VisualBasic.ChrW(13) & Global.Microsoft.VisualBasic.ChrW(10) & _
            "You (South) play against the computer (North) with 32 cards, Seven to Ace in four suits." & Global.Microsoft.VisualBasic.ChrW(13) & Global.Microsoft.VisualBasic.ChrW(10) & _
            "New Game (F2): click the pack to cut. The higher card deals; the other player is elder. Each player gets 12 cards in threes and 8 cards form the talon." & Global.Microsoft.VisualBasic.ChrW(13) & Global.Microsoft.VisualBasic.ChrW(10) & _
            "Carte Blanche, a hand without King, Queen or Jack, scores 10." & Global.Microsoft.VisualBasic.ChrW(13) & Global.Microsoft.VisualBasic.ChrW(10) & _
            "Discard: click the cards you want to exchange (the elder up to 5, the dealer up to what the talon holds), then click Discard. De-select in the status bar starts the choice again." & Global.Microsoft.VisualBasic.ChrW(13) & Global.Microsoft.VisualBasic.ChrW(10) & _
            "Point: click the cards of one suit and Declare. More cards win, then more pips (Ace 11, pictures 10, others their number)." & Global.Microsoft.VisualBasic.ChrW(13) & Global.Microsoft.VisualBasic.ChrW(10) & _
            "Sequence: click a run in one suit from its lowest card upward, at least three, and Declare, or Pass. The longer run wins, then the higher top card." & Global.Microsoft.VisualBasic.ChrW(13) & Global.Microsoft.VisualBasic.ChrW(10) & _
            "Quatorze and Trio: click three or four cards of one rank, Ten or higher, and Declare, or Pass. Four beat three, then the higher rank wins; the winner scores 14 for each four and 3 for each three." & Global.Microsoft.VisualBasic.ChrW(13) & Global.Microsoft.VisualBasic.ChrW(10) & _
            "Tricks: click a card to play it. You must follow suit when you can. Click Carry On (or press Enter) to clear a trick. Each lead, each trick won and the last trick score 1; most tricks score 10 for the cards, all twelve 40 for capot." & Global.Microsoft.VisualBasic.ChrW(13) & Global.Microsoft.VisualBasic.ChrW(10) & _
            "Pique: the elder reaching 30 before the opponent scores gets 30 more. Repique: 30 before play begins gets 60 more." & Global.Microsoft.VisualBasic.ChrW(13) & Global.Microsoft.VisualBasic.ChrW(10) & _
            "A game is six deals; click Deal for the next one. The higher total wins and is kept in Game Statistics. Sort Suits and Sort Same in the status bar lay out your hand by suit or by rank."
        '
        'BtnClose
        '
        Me.BtnClose.DialogResult = System.Windows.Forms.DialogResult.OK
        Me.BtnClose.Location = New System.Drawing.Point(397, 420)
        Me.BtnClose.Name = "BtnClose"
        Me.BtnClose.Size = New System.Drawing.Size(75, 25)
        Me.BtnClose.TabIndex = 0
        Me.BtnClose.Text = "Close"
        Me.BtnClose.UseVisualStyleBackColor = True
        '
        'Help1
        '
        Me.AcceptButton = Me.BtnClose
        Me.CancelButton = Me.BtnClose
        Me.ClientSize = New System.Drawing.Size(484, 457)
        Me.Controls.Add(Me.BtnClose)
        Me.Controls.Add(Me.HelpText)
        Me.FormBorderStyle = System.Windows.Forms.FormBorderStyle.FixedDialog
        Me.MaximizeBox = False
        Me.MinimizeBox = False
        Me.Name = "Help1"
        Me.ShowInTaskbar = False
        Me.StartPosition = System.Windows.Forms.FormStartPosition.CenterParent
        Me.Text = "Piquet Help"
        Me.ResumeLayout(False)
        Me.PerformLayout()

    End Sub
    Friend WithEvents HelpText As System.Windows.Forms.TextBox
    Friend WithEvents BtnClose As System.Windows.Forms.Button
End Class
