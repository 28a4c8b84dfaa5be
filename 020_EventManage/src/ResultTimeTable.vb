Imports System.Threading


<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Public Class ResultTimeTable
    Inherits System.Windows.Forms.Form

    'Windows フォーム デザイナーで必要です。
    Private components As System.ComponentModel.IContainer

    Friend WithEvents Label6 As System.Windows.Forms.Label
    Friend WithEvents ToolTip1 As System.Windows.Forms.ToolTip
    Friend WithEvents tsmiResultOutpu As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents tsmiResultWrite As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents tsmiResultRead As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents Label9 As System.Windows.Forms.Label
    Friend WithEvents tsmiNetworkReset As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents tsmiReceiveResult As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents tsmiUploadTimetable As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents ContextMenuStrip2 As System.Windows.Forms.ContextMenuStrip
    Friend WithEvents tsmiGameno As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents ToolStripSeparator1 As System.Windows.Forms.ToolStripSeparator
    Friend WithEvents tsmiUmpireLinesman As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents tsmiUmpire As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents tsmiLinesman As System.Windows.Forms.ToolStripMenuItem

#Region "定数"
    ''' <summary>
    ''' None of these fields is Const or ReadOnly, so any member of the form may reassign them at
    ''' run time.
    ''' </summary>
    Private CourtNum As Integer
    Private sc, cc As StatusColor
    Private frmParent As ResultManage
    Private frmMsg As MovableMessage
    Private SelCell As DataGridViewCell
    Private DragButton As MouseButtons

#End Region

    'フォームがコンポーネントの一覧をクリーンアップするために dispose をオーバーライドします。
    <System.Diagnostics.DebuggerNonUserCode()> _
    Protected Overrides Sub Dispose(ByVal disposing As Boolean)
        ' The Try/Finally makes sure the base form still releases its window handle and controls
        ' even if disposing the components container throws.
        Try
            ' components stays Nothing until the designer adds a component that needs it. When
            ' disposing is False the call comes from the finalizer, and other managed objects must
            ' not be touched there.
            If disposing AndAlso components IsNot Nothing Then
                components.Dispose()
            End If
        Finally
            MyBase.Dispose(disposing)
        End Try
    End Sub
End Class
