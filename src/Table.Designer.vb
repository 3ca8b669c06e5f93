<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Public Class Table
    Inherits System.Windows.Forms.Form

    ''' <summary>
    ''' Ticks is a Long, so taking it Mod Int32.MaxValue keeps the seed within 0 to Int32.MaxValue -
    ''' 1 and CInt cannot overflow; without the Mod the conversion would throw an OverflowException.
    ''' </summary>
    Dim objRandom As New Random(CInt(Date.Now.Ticks Mod CLng(Int32.MaxValue)))

    ''' <summary>
    ''' Every control field below stays Nothing until InitializeComponent has run, so code touching
    ''' controls must come after this call.
    ''' </summary>
    Public Sub New()
        InitializeComponent()
    End Sub

    'Form overrides dispose to clean up the component list.
    <System.Diagnostics.DebuggerNonUserCode()> _
    Protected Overrides Sub Dispose(ByVal disposing As Boolean)
        Try
            ' When disposing is False the call comes from the finalizer, and the managed
            ' components must not be touched.
            If disposing AndAlso components IsNot Nothing Then
                components.Dispose()
            End If
        Finally
            ' Inside Finally so the base form is still disposed even if disposing a component
            ' throws.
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
        Me.components = New System.ComponentModel.Container()
        Dim resources As System.ComponentModel.ComponentResourceManager = New System.ComponentModel.ComponentResourceManager(GetType(Table))
        Me.StatusStrip1 = New System.Windows.Forms.StatusStrip()
        Me.TSDeselect = New System.Windows.Forms.ToolStripStatusLabel()
        Me.TSSortSuits = New System.Windows.Forms.ToolStripStatusLabel()
        Me.TSSortSame = New System.Windows.Forms.ToolStripStatusLabel()
        Me.MenuStrip1 = New System.Windows.Forms.MenuStrip()
        Me.NewGameToolStripMenuItem = New System.Windows.Forms.ToolStripMenuItem()
        Me.PiquetHelpToolStripMenuItem = New System.Windows.Forms.ToolStripMenuItem()
        Me.OptionsToolStripMenuItem = New System.Windows.Forms.ToolStripMenuItem()
        Me.ChangeYourNameToolStripMenuItem = New System.Windows.Forms.ToolStripMenuItem()
        Me.GiveOpponentNameToolStripMenuItem = New System.Windows.Forms.ToolStripMenuItem()
        Me.AboutToolStripMenuItem = New System.Windows.Forms.ToolStripMenuItem()
        Me.GameStatisticsToolStripMenuItem = New System.Windows.Forms.ToolStripMenuItem()
        Me.ShowStatisticsToolStripMenuItem = New System.Windows.Forms.ToolStripMenuItem()
        Me.EraseStatisticsToolStripMenuItem = New System.Windows.Forms.ToolStripMenuItem()
        Me.ExitToolStripMenuItem = New System.Windows.Forms.ToolStripMenuItem()
        Me.ToolTip1 = New System.Windows.Forms.ToolTip(Me.components)
        Me.StatusArea = New System.Windows.Forms.RichTextBox()
        Me.LblTalon = New System.Windows.Forms.Label()
        Me.LblDealNum = New System.Windows.Forms.Label()
        Me.BtnCarryOn = New System.Windows.Forms.Button()
        Me.BtnDealCards = New System.Windows.Forms.Button()
        Me.BtnNewGame = New System.Windows.Forms.Button()
        Me.BtnDeclare = New System.Windows.Forms.Button()
        Me.BtnDiscard = New System.Windows.Forms.Button()
        Me.BtnPass = New System.Windows.Forms.Button()
        Me.LblNorthName = New System.Windows.Forms.Label()
        Me.LblPlayerName = New System.Windows.Forms.Label()
        Me.PictureBox1 = New System.Windows.Forms.PictureBox()
        Me.LblPscore = New System.Windows.Forms.ToolStripStatusLabel()
        Me.LblNscore = New System.Windows.Forms.ToolStripStatusLabel()
        Me.TSGenInfo = New System.Windows.Forms.ToolStripStatusLabel()
        Me.StatusStrip1.SuspendLayout()
        Me.MenuStrip1.SuspendLayout()
        CType(Me.PictureBox1, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.SuspendLayout()
        '
        'StatusStrip1
        '
        Me.StatusStrip1.BackColor = System.Drawing.Color.Blue
        Me.StatusStrip1.Items.AddRange(New System.Windows.Forms.ToolStripItem() {Me.TSGenInfo, Me.TSDeselect, Me.TSSortSuits, Me.TSSortSame, Me.LblPscore, Me.LblNscore})
        resources.ApplyResources(Me.StatusStrip1, "StatusStrip1")
        Me.StatusStrip1.Name = "StatusStrip1"
        Me.StatusStrip1.ShowItemToolTips = True
        '
        'TSDeselect
        '
        Me.TSDeselect.BackColor = System.Drawing.Color.DarkOrange
        Me.TSDeselect.BorderSides = CType((System.Windows.Forms.ToolStripStatusLabelBorderSides.Left Or System.Windows.Forms.ToolStripStatusLabelBorderSides.Top Or System.Windows.Forms.ToolStripStatusLabelBorderSides.Right Or System.Windows.Forms.ToolStripStatusLabelBorderSides.Bottom), System.Windows.Forms.ToolStripStatusLabelBorderSides)
        Me.TSDeselect.BorderStyle = System.Windows.Forms.Border3DStyle.RaisedOuter
        Me.TSDeselect.DisplayStyle = System.Windows.Forms.ToolStripItemDisplayStyle.Text
        Me.TSDeselect.Name = "TSDeselect"
        resources.ApplyResources(Me.TSDeselect, "TSDeselect")
        '
        'TSSortSuits
        '
        Me.TSSortSuits.BackColor = System.Drawing.Color.PaleGreen
        Me.TSSortSuits.BorderSides = CType((System.Windows.Forms.ToolStripStatusLabelBorderSides.Left Or System.Windows.Forms.ToolStripStatusLabelBorderSides.Top Or System.Windows.Forms.ToolStripStatusLabelBorderSides.Right Or System.Windows.Forms.ToolStripStatusLabelBorderSides.Bottom), System.Windows.Forms.ToolStripStatusLabelBorderSides)
        Me.TSSortSuits.BorderStyle = System.Windows.Forms.Border3DStyle.RaisedOuter
        Me.TSSortSuits.Name = "TSSortSuits"
        resources.ApplyResources(Me.TSSortSuits, "TSSortSuits")
        '
        'TSSortSame
        '
        Me.TSSortSame.AutoToolTip = True
        Me.TSSortSame.BackColor = System.Drawing.Color.GreenYellow
        Me.TSSortSame.Name = "TSSortSame"
        resources.ApplyResources(Me.TSSortSame, "TSSortSame")
        '
        'MenuStrip1
        '
        Me.MenuStrip1.BackColor = System.Drawing.Color.Gold
        Me.MenuStrip1.Items.AddRange(New System.Windows.Forms.ToolStripItem() {Me.NewGameToolStripMenuItem, Me.PiquetHelpToolStripMenuItem, Me.OptionsToolStripMenuItem, Me.AboutToolStripMenuItem, Me.GameStatisticsToolStripMenuItem, Me.ExitToolStripMenuItem})
        resources.ApplyResources(Me.MenuStrip1, "MenuStrip1")
        Me.MenuStrip1.Name = "MenuStrip1"
        Me.MenuStrip1.ShowItemToolTips = True
        '
        'NewGameToolStripMenuItem
        '
        Me.NewGameToolStripMenuItem.Name = "NewGameToolStripMenuItem"
        resources.ApplyResources(Me.NewGameToolStripMenuItem, "NewGameToolStripMenuItem")
        '
        'PiquetHelpToolStripMenuItem
        '
        Me.PiquetHelpToolStripMenuItem.Name = "PiquetHelpToolStripMenuItem"
        resources.ApplyResources(Me.PiquetHelpToolStripMenuItem, "PiquetHelpToolStripMenuItem")
        '
        'OptionsToolStripMenuItem
        '
        Me.OptionsToolStripMenuItem.DropDownItems.AddRange(New System.Windows.Forms.ToolStripItem() {Me.ChangeYourNameToolStripMenuItem, Me.GiveOpponentNameToolStripMenuItem})
        Me.OptionsToolStripMenuItem.Name = "OptionsToolStripMenuItem"
        resources.ApplyResources(Me.OptionsToolStripMenuItem, "OptionsToolStripMenuItem")
        '
        'ChangeYourNameToolStripMenuItem
        '
        Me.ChangeYourNameToolStripMenuItem.Name = "ChangeYourNameToolStripMenuItem"
        resources.ApplyResources(Me.ChangeYourNameToolStripMenuItem, "ChangeYourNameToolStripMenuItem")
        '
        'GiveOpponentNameToolStripMenuItem
        '
        Me.GiveOpponentNameToolStripMenuItem.Name = "GiveOpponentNameToolStripMenuItem"
        resources.ApplyResources(Me.GiveOpponentNameToolStripMenuItem, "GiveOpponentNameToolStripMenuItem")
        '
        'AboutToolStripMenuItem
        '
        Me.AboutToolStripMenuItem.Name = "AboutToolStripMenuItem"
        resources.ApplyResources(Me.AboutToolStripMenuItem, "AboutToolStripMenuItem")
        '
        'GameStatisticsToolStripMenuItem
        '
        Me.GameStatisticsToolStripMenuItem.DropDownItems.AddRange(New System.Windows.Forms.ToolStripItem() {Me.ShowStatisticsToolStripMenuItem, Me.EraseStatisticsToolStripMenuItem})
        Me.GameStatisticsToolStripMenuItem.Name = "GameStatisticsToolStripMenuItem"
        resources.ApplyResources(Me.GameStatisticsToolStripMenuItem, "GameStatisticsToolStripMenuItem")
        '
        'ShowStatisticsToolStripMenuItem
        '
        Me.ShowStatisticsToolStripMenuItem.Name = "ShowStatisticsToolStripMenuItem"
        resources.ApplyResources(Me.ShowStatisticsToolStripMenuItem, "ShowStatisticsToolStripMenuItem")
        '
        'EraseStatisticsToolStripMenuItem
        '
        Me.EraseStatisticsToolStripMenuItem.Name = "EraseStatisticsToolStripMenuItem"
        resources.ApplyResources(Me.EraseStatisticsToolStripMenuItem, "EraseStatisticsToolStripMenuItem")
        '
        'ExitToolStripMenuItem
        '
        Me.ExitToolStripMenuItem.Name = "ExitToolStripMenuItem"
        resources.ApplyResources(Me.ExitToolStripMenuItem, "ExitToolStripMenuItem")
        '
        'ToolTip1
        '
        Me.ToolTip1.BackColor = System.Drawing.Color.MidnightBlue
        Me.ToolTip1.ForeColor = System.Drawing.Color.Cyan
        Me.ToolTip1.IsBalloon = True
        '
        'StatusArea
        '
        Me.StatusArea.BackColor = System.Drawing.Color.MediumBlue
        Me.StatusArea.BorderStyle = System.Windows.Forms.BorderStyle.None
        Me.StatusArea.CausesValidation = False
        Me.StatusArea.DetectUrls = False
        resources.ApplyResources(Me.StatusArea, "StatusArea")
        Me.StatusArea.ForeColor = System.Drawing.Color.Yellow
        Me.StatusArea.Name = "StatusArea"
        Me.StatusArea.ReadOnly = True
        Me.ToolTip1.SetToolTip(Me.StatusArea, resources.GetString("StatusArea.ToolTip"))
        '
        'LblTalon
        '
        resources.ApplyResources(Me.LblTalon, "LblTalon")
        Me.LblTalon.BackColor = System.Drawing.Color.Transparent
        Me.LblTalon.BorderStyle = System.Windows.Forms.BorderStyle.FixedSingle
        Me.LblTalon.ForeColor = System.Drawing.Color.Yellow
        Me.LblTalon.Name = "LblTalon"
        Me.ToolTip1.SetToolTip(Me.LblTalon, resources.GetString("LblTalon.ToolTip"))
        '
        'LblDealNum
        '
        resources.ApplyResources(Me.LblDealNum, "LblDealNum")
        Me.LblDealNum.ForeColor = System.Drawing.Color.Gold
        Me.LblDealNum.Name = "LblDealNum"
        Me.ToolTip1.SetToolTip(Me.LblDealNum, resources.GetString("LblDealNum.ToolTip"))
        '
        'BtnCarryOn
        '
        Me.BtnCarryOn.BackColor = System.Drawing.Color.LawnGreen
        Me.BtnCarryOn.Cursor = System.Windows.Forms.Cursors.Hand
        resources.ApplyResources(Me.BtnCarryOn, "BtnCarryOn")
        Me.BtnCarryOn.Name = "BtnCarryOn"
        Me.ToolTip1.SetToolTip(Me.BtnCarryOn, resources.GetString("BtnCarryOn.ToolTip"))
        Me.BtnCarryOn.UseVisualStyleBackColor = False
        '
        'BtnDealCards
        '
        Me.BtnDealCards.BackColor = System.Drawing.Color.Yellow
        Me.BtnDealCards.Image = My.Resources.Resources.BtnDeal
        resources.ApplyResources(Me.BtnDealCards, "BtnDealCards")
        Me.BtnDealCards.Name = "BtnDealCards"
        Me.ToolTip1.SetToolTip(Me.BtnDealCards, resources.GetString("BtnDealCards.ToolTip"))
        Me.BtnDealCards.UseVisualStyleBackColor = False
        '
        'BtnNewGame
        '
        Me.BtnNewGame.Cursor = System.Windows.Forms.Cursors.Hand
        resources.ApplyResources(Me.BtnNewGame, "BtnNewGame")
        Me.BtnNewGame.Image = My.Resources.Resources.BtnNewGame
        Me.BtnNewGame.Name = "BtnNewGame"
        Me.ToolTip1.SetToolTip(Me.BtnNewGame, resources.GetString("BtnNewGame.ToolTip"))
        Me.BtnNewGame.UseVisualStyleBackColor = True
        '
        'BtnDeclare
        '
        resources.ApplyResources(Me.BtnDeclare, "BtnDeclare")
        Me.BtnDeclare.BackColor = System.Drawing.Color.LawnGreen
        Me.BtnDeclare.Cursor = System.Windows.Forms.Cursors.Hand
        Me.BtnDeclare.Name = "BtnDeclare"
        Me.ToolTip1.SetToolTip(Me.BtnDeclare, resources.GetString("BtnDeclare.ToolTip"))
        Me.BtnDeclare.UseVisualStyleBackColor = False
        '
        'BtnDiscard
        '
        Me.BtnDiscard.BackColor = System.Drawing.Color.LawnGreen
        resources.ApplyResources(Me.BtnDiscard, "BtnDiscard")
        Me.BtnDiscard.Name = "BtnDiscard"
        Me.ToolTip1.SetToolTip(Me.BtnDiscard, resources.GetString("BtnDiscard.ToolTip"))
        Me.BtnDiscard.UseVisualStyleBackColor = False
        '
        'BtnPass
        '
        Me.BtnPass.BackColor = System.Drawing.Color.LawnGreen
        resources.ApplyResources(Me.BtnPass, "BtnPass")
        Me.BtnPass.Name = "BtnPass"
        Me.ToolTip1.SetToolTip(Me.BtnPass, resources.GetString("BtnPass.ToolTip"))
        Me.BtnPass.UseVisualStyleBackColor = False
        '
        'LblNorthName
        '
        resources.ApplyResources(Me.LblNorthName, "LblNorthName")
        Me.LblNorthName.BackColor = System.Drawing.Color.Bisque
        Me.LblNorthName.BorderStyle = System.Windows.Forms.BorderStyle.FixedSingle
        Me.LblNorthName.ForeColor = System.Drawing.Color.Black
        Me.LblNorthName.Name = "LblNorthName"
        '
        'LblPlayerName
        '
        resources.ApplyResources(Me.LblPlayerName, "LblPlayerName")
        Me.LblPlayerName.BackColor = System.Drawing.Color.PaleTurquoise
        Me.LblPlayerName.BorderStyle = System.Windows.Forms.BorderStyle.FixedSingle
        Me.LblPlayerName.ForeColor = System.Drawing.Color.Black
        Me.LblPlayerName.Name = "LblPlayerName"
        '
        'PictureBox1
        '
        Me.PictureBox1.Image = My.Resources.Resources.Back
        resources.ApplyResources(Me.PictureBox1, "PictureBox1")
        Me.PictureBox1.Name = "PictureBox1"
        Me.PictureBox1.TabStop = False
        '
        'LblPscore
        '
        Me.LblPscore.AutoToolTip = True
        Me.LblPscore.BackColor = System.Drawing.Color.PaleTurquoise
        Me.LblPscore.BorderSides = CType((System.Windows.Forms.ToolStripStatusLabelBorderSides.Left Or System.Windows.Forms.ToolStripStatusLabelBorderSides.Top Or System.Windows.Forms.ToolStripStatusLabelBorderSides.Right Or System.Windows.Forms.ToolStripStatusLabelBorderSides.Bottom), System.Windows.Forms.ToolStripStatusLabelBorderSides)
        Me.LblPscore.BorderStyle = System.Windows.Forms.Border3DStyle.RaisedOuter
        Me.LblPscore.Name = "LblPscore"
        resources.ApplyResources(Me.LblPscore, "LblPscore")
        '
        'LblNscore
        '
        Me.LblNscore.AutoToolTip = True
        Me.LblNscore.BackColor = System.Drawing.Color.Bisque
        Me.LblNscore.BorderSides = CType((System.Windows.Forms.ToolStripStatusLabelBorderSides.Left Or System.Windows.Forms.ToolStripStatusLabelBorderSides.Top Or System.Windows.Forms.ToolStripStatusLabelBorderSides.Right Or System.Windows.Forms.ToolStripStatusLabelBorderSides.Bottom), System.Windows.Forms.ToolStripStatusLabelBorderSides)
        Me.LblNscore.BorderStyle = System.Windows.Forms.Border3DStyle.RaisedOuter
        Me.LblNscore.Name = "LblNscore"
        resources.ApplyResources(Me.LblNscore, "LblNscore")
        '
        'TSGenInfo
        '
        Me.TSGenInfo.BackColor = System.Drawing.Color.Black
        Me.TSGenInfo.BorderSides = CType((System.Windows.Forms.ToolStripStatusLabelBorderSides.Left Or System.Windows.Forms.ToolStripStatusLabelBorderSides.Top Or System.Windows.Forms.ToolStripStatusLabelBorderSides.Right Or System.Windows.Forms.ToolStripStatusLabelBorderSides.Bottom), System.Windows.Forms.ToolStripStatusLabelBorderSides)
        Me.TSGenInfo.BorderStyle = System.Windows.Forms.Border3DStyle.Etched
        Me.TSGenInfo.DisplayStyle = System.Windows.Forms.ToolStripItemDisplayStyle.Text
        Me.TSGenInfo.ForeColor = System.Drawing.Color.White
        Me.TSGenInfo.Name = "TSGenInfo"
        resources.ApplyResources(Me.TSGenInfo, "TSGenInfo")
        '
        'Table
        '
        Me.AcceptButton = Me.BtnCarryOn
        resources.ApplyResources(Me, "$this")
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.AutoValidate = System.Windows.Forms.AutoValidate.EnablePreventFocusChange
        Me.BackColor = System.Drawing.Color.DarkGreen
        Me.Controls.Add(Me.BtnNewGame)
        Me.Controls.Add(Me.BtnDealCards)
        Me.Controls.Add(Me.LblDealNum)
        Me.Controls.Add(Me.BtnPass)
        Me.Controls.Add(Me.BtnCarryOn)
        Me.Controls.Add(Me.PictureBox1)
        Me.Controls.Add(Me.LblTalon)
        Me.Controls.Add(Me.BtnDeclare)
        Me.Controls.Add(Me.LblPlayerName)
        Me.Controls.Add(Me.LblNorthName)
        Me.Controls.Add(Me.StatusArea)
        Me.Controls.Add(Me.MenuStrip1)
        Me.Controls.Add(Me.StatusStrip1)
        Me.Controls.Add(Me.BtnDiscard)
        Me.DoubleBuffered = True
        Me.HelpButton = True
        Me.Name = "Table"
        Me.StatusStrip1.ResumeLayout(False)
        Me.StatusStrip1.PerformLayout()
        Me.MenuStrip1.ResumeLayout(False)
        Me.MenuStrip1.PerformLayout()
        CType(Me.PictureBox1, System.ComponentModel.ISupportInitialize).EndInit()
        Me.ResumeLayout(False)
        Me.PerformLayout()

    End Sub
    Friend WithEvents StatusStrip1 As System.Windows.Forms.StatusStrip
    Friend WithEvents TSDeselect As System.Windows.Forms.ToolStripStatusLabel
    Friend WithEvents MenuStrip1 As System.Windows.Forms.MenuStrip
    Friend WithEvents PiquetHelpToolStripMenuItem As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents AboutToolStripMenuItem As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents GameStatisticsToolStripMenuItem As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents ShowStatisticsToolStripMenuItem As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents EraseStatisticsToolStripMenuItem As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents ExitToolStripMenuItem As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents OptionsToolStripMenuItem As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents ToolTip1 As System.Windows.Forms.ToolTip
    Friend WithEvents StatusArea As System.Windows.Forms.RichTextBox
    Friend WithEvents LblNorthName As System.Windows.Forms.Label
    Friend WithEvents LblPlayerName As System.Windows.Forms.Label
    Friend WithEvents BtnDeclare As System.Windows.Forms.Button
    Friend WithEvents LblTalon As System.Windows.Forms.Label
    Friend WithEvents PictureBox1 As System.Windows.Forms.PictureBox
    Friend WithEvents BtnCarryOn As System.Windows.Forms.Button
    Friend WithEvents BtnDiscard As System.Windows.Forms.Button
    Friend WithEvents BtnPass As System.Windows.Forms.Button
    Friend WithEvents LblDealNum As System.Windows.Forms.Label
    Friend WithEvents BtnDealCards As System.Windows.Forms.Button
    Friend WithEvents BtnNewGame As System.Windows.Forms.Button
    Friend WithEvents ChangeYourNameToolStripMenuItem As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents GiveOpponentNameToolStripMenuItem As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents NewGameToolStripMenuItem As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents TSSortSuits As System.Windows.Forms.ToolStripStatusLabel
    Friend WithEvents TSSortSame As System.Windows.Forms.ToolStripStatusLabel
    Friend WithEvents LblPscore As System.Windows.Forms.ToolStripStatusLabel
    Friend WithEvents LblNscore As System.Windows.Forms.ToolStripStatusLabel
    Friend WithEvents TSGenInfo As System.Windows.Forms.ToolStripStatusLabel

End Class
