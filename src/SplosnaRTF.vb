' Partial Windows Forms form class that declares its controls: two panels, a status strip with one
' label, a tool strip with two combo boxes, five buttons and separators, a colour dialog, and a
' data grid. It also holds three public fields for other code to set or read, and a Dispose
' override that releases the component container.
Imports System.Data.OleDb


<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Public Class SplosnaRTF
    Inherits System.Windows.Forms.Form

    ''' <summary>
    ''' Container that Dispose releases. It may be Nothing, so it is checked first.
    ''' </summary>
    Private components As System.ComponentModel.IContainer

    Friend WithEvents _objPanelSpodnji As System.Windows.Forms.Panel
    Friend WithEvents StatusStrip1 As System.Windows.Forms.StatusStrip
    Friend WithEvents ToolStripStatusLabel1 As System.Windows.Forms.ToolStripStatusLabel
    Friend WithEvents _objPanelZgornji As System.Windows.Forms.Panel
    Friend WithEvents _objTS As System.Windows.Forms.ToolStrip
    Friend WithEvents _objTSCBImeFonta As System.Windows.Forms.ToolStripComboBox
    Friend WithEvents ToolStripSeparator3 As System.Windows.Forms.ToolStripSeparator
    Friend WithEvents _objTSCBVelikostFonta As System.Windows.Forms.ToolStripComboBox
    Friend WithEvents ToolStripSeparator2 As System.Windows.Forms.ToolStripSeparator
    Friend WithEvents _objTSBBold As System.Windows.Forms.ToolStripButton
    Friend WithEvents _objTSBItalic As System.Windows.Forms.ToolStripButton
    Friend WithEvents _objTSBUnderline As System.Windows.Forms.ToolStripButton
    Friend WithEvents ToolStripSeparator1 As System.Windows.Forms.ToolStripSeparator
    Friend WithEvents _objTSBOzadje As System.Windows.Forms.ToolStripButton
    Friend WithEvents _objTSBBPisave As System.Windows.Forms.ToolStripButton
    Friend WithEvents ColorDialog1 As System.Windows.Forms.ColorDialog

    ''' <summary>
    ''' Public fields with no logic attached here. Any holder of the form can assign them.
    ''' </summary>
    Public _sStevilkaDok As String
    Public _objTmpDT As DataTable
    Public _sOznakaDok As String

    Friend WithEvents _objPlacilaDGV As System.Windows.Forms.DataGridView

    'Form overrides dispose to clean up the component list.
    <System.Diagnostics.DebuggerNonUserCode()> _
    Protected Overrides Sub Dispose(ByVal disposing As Boolean)
        ' Managed components are released only on an explicit Dispose, when disposing is True, not
        ' during finalisation.
        If disposing AndAlso components IsNot Nothing Then
            components.Dispose()
        End If
        ' Runs in every case, so the base form is still disposed even when components is Nothing.
        MyBase.Dispose(disposing)
    End Sub

End Class
