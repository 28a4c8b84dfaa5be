Imports EventClass

<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Public Class OptionInput
    Inherits System.Windows.Forms.Form

    ''' <summary>
    ''' Container for the form's non-visual components. It is declared apart from the controls below
    ''' because it is not a Control and does not appear on any tab page.
    ''' </summary>
    Private components As System.ComponentModel.IContainer
    Friend WithEvents txtTimetableRate As NumericTextBox
    Friend WithEvents Label29 As Label
    Friend WithEvents Label26 As Label
    Friend WithEvents Label25 As Label
    Friend WithEvents Label27 As Label
    Friend WithEvents Label28 As Label
    Friend WithEvents txtScorePosX As NumericTextBox
    Friend WithEvents txtScorePosY As NumericTextBox
    Friend WithEvents txtScoreRate As NumericTextBox
    Friend WithEvents GroupBox15 As GroupBox
    Friend WithEvents Label40 As Label
    Friend WithEvents Label41 As Label
    Friend WithEvents Label42 As Label
    Friend WithEvents Label43 As Label
    Friend WithEvents Label44 As Label
    Friend WithEvents txtMatchPosX As NumericTextBox
    Friend WithEvents txtMatchPosY As NumericTextBox
    Friend WithEvents txtMatchRate As NumericTextBox
    Friend WithEvents GroupBox14 As GroupBox
    Friend WithEvents Label35 As Label
    Friend WithEvents Label36 As Label
    Friend WithEvents Label37 As Label
    Friend WithEvents Label38 As Label
    Friend WithEvents Label39 As Label
    Friend WithEvents txtOrderPosX As NumericTextBox
    Friend WithEvents txtOrderPosY As NumericTextBox
    Friend WithEvents txtOrderRate As NumericTextBox
    Friend WithEvents Label46 As Label
    Friend WithEvents Label47 As Label
    Friend WithEvents Label48 As Label
    Friend WithEvents Label49 As Label
    Friend WithEvents Label50 As Label
    Friend WithEvents Label51 As Label
    Friend WithEvents txtScoreSubPosX As NumericTextBox
    Friend WithEvents txtScoreSubPosY As NumericTextBox
    Friend WithEvents txtScoreSubRate As NumericTextBox
    Friend WithEvents Label45 As Label

    ''' <summary>
    ''' At class level, Dim means Private, so these fields are reachable only from this class. Both
    ''' start as Nothing until assigned, and code that reads them should allow for that.
    ''' </summary>
    Dim MainPrinter As String
    Dim SubPrinter As String
    ''' <summary>
    ''' radioupdate is typed Object, so any member access on it is late-bound and checked only at
    ''' run time. blGymListChanged starts False until this class sets it.
    ''' </summary>
    Dim radioupdate As Object, blGymListChanged As Boolean

End Class
