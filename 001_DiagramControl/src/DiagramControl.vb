' Declares the designer-managed half of a WinForms user control: its disposal and the fields for a
' toolbar, a context menu with arrangement, alignment, image-placement and copy/paste items, file
' and font dialogs, tab pages holding a tree, a shape list and a connector list, and a MindFusion
' diagram. The controls are held in WithEvents fields, so handlers bind with Handles clauses and
' follow the object whenever a field is reassigned. Beside the controls, the class keeps
' per-instance state: two numeric identifiers, a database object, a connection string, a temp file
' path, a read-only flag and a node type. It also keeps one connector array shared by every
' instance. Option Strict Off applies to this file only and permits late binding and implicit
' narrowing conversions in it.
Option Strict Off
Option Explicit On
Imports MindFusion.Diagramming
Imports MindFusion.Diagramming.Layout
Imports MindFusion.Common
Imports MindFusion.Diagramming.WinForms
Imports System.Windows.Forms.Control
Imports System.Drawing.Drawing2D
Imports System.Drawing
Imports System
Imports C1.Win.C1Command

<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Public Class DiagramControl
    Inherits System.Windows.Forms.UserControl

    'UserControl overrides dispose to clean up the component list.
    <System.Diagnostics.DebuggerNonUserCode()> _
    Protected Overrides Sub Dispose(ByVal disposing As Boolean)
        ' Try/Finally makes sure the base class still disposes the control even if releasing the
        ' component container throws.
        Try
            ' When disposing is False the call comes from the finalizer, and managed objects must
            ' not be touched then. The container can also be Nothing if no components were ever
            ' registered with it.
            If disposing AndAlso components IsNot Nothing Then
                components.Dispose()
            End If
        Finally
            ' The base call releases the window handle and disposes the child controls in the
            ' Controls collection, so it must run on every path.
            MyBase.Dispose(disposing)
        End Try
    End Sub

    'Required by the Windows Form Designer
    Private components As System.ComponentModel.IContainer

    ''' <summary>
    ''' Assigning a new object to any WithEvents field detaches the Handles-bound handlers from the
    ''' old object and attaches them to the new one. Assigning Nothing only detaches them.
    ''' </summary>
    Friend WithEvents Panel1 As System.Windows.Forms.Panel
    Friend WithEvents ToolStrip1 As System.Windows.Forms.ToolStrip
    Friend WithEvents ToolStripButton1 As System.Windows.Forms.ToolStripButton
    Friend WithEvents ImageList1 As System.Windows.Forms.ImageList
    Friend WithEvents ImageList2 As System.Windows.Forms.ImageList
    Friend WithEvents ContextMenuStrip1 As System.Windows.Forms.ContextMenuStrip
    Friend WithEvents EigenschaftenToolStripMenuItem As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents ToolStripMenuItem1 As System.Windows.Forms.ToolStripSeparator
    Friend WithEvents InDenHintergrundToolStripMenuItem As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents InDenVordergrundToolStripMenuItem As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents ToolStripMenuItem3 As System.Windows.Forms.ToolStripSeparator
    Friend WithEvents KopierenToolStripMenuItem As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents EinfügenToolStripMenuItem As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents ToolStripButton2 As System.Windows.Forms.ToolStripButton
    Friend WithEvents ToolStripButton3 As System.Windows.Forms.ToolStripButton
    Friend WithEvents ToolStripButton4 As System.Windows.Forms.ToolStripButton
    Friend WithEvents ToolStripLabel1 As System.Windows.Forms.ToolStripLabel
    Friend WithEvents ToolStripComboBox1 As System.Windows.Forms.ToolStripComboBox
    Friend WithEvents SaveFileDialog1 As System.Windows.Forms.SaveFileDialog
    Friend WithEvents ToolStripSeparator1 As System.Windows.Forms.ToolStripSeparator
    Friend WithEvents ToolStripMenuItem2 As System.Windows.Forms.ToolStripSeparator
    Friend WithEvents ShapesToolStripMenuItem As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents LinksToolStripMenuItem As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents VerbinderToolStripMenuItem As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents ToolStripSeparator2 As System.Windows.Forms.ToolStripSeparator
    Friend WithEvents AuswahlToolStripMenuItem As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents ToolStripButton9 As System.Windows.Forms.ToolStripButton
    Friend WithEvents ToolStripButton10 As System.Windows.Forms.ToolStripButton
    Friend WithEvents ToolStripButton11 As System.Windows.Forms.ToolStripButton
    Friend WithEvents ToolStripButton12 As System.Windows.Forms.ToolStripButton
    Friend WithEvents ToolStripButton13 As System.Windows.Forms.ToolStripButton
    Friend WithEvents FontDialog1 As System.Windows.Forms.FontDialog
    Friend WithEvents ToolStripSeparator4 As System.Windows.Forms.ToolStripSeparator
    Friend WithEvents ToolStripSeparator5 As System.Windows.Forms.ToolStripSeparator
    Friend WithEvents ToolStripButton14 As System.Windows.Forms.ToolStripButton
    Friend WithEvents ToolStripButton15 As System.Windows.Forms.ToolStripButton
    Friend WithEvents ToolStripButton16 As System.Windows.Forms.ToolStripButton
    ''' <summary>
    ''' This field is Private, unlike the Friend control fields, so other code in the assembly
    ''' cannot reach the diagram through this member.
    ''' </summary>
    Private WithEvents _hidden As MindFusion.Diagramming.Diagram
    Friend WithEvents C1CommandHolder1 As C1.Win.C1Command.C1CommandHolder
    Friend WithEvents ToolStripMenuItem4 As System.Windows.Forms.ToolStripSeparator
    Friend WithEvents C1CommandLink1 As C1.Win.C1Command.C1CommandLink
    Friend WithEvents TabPage1 As System.Windows.Forms.TabPage
    Friend WithEvents TreeObjekte As System.Windows.Forms.TreeView
    Friend WithEvents TabPage2 As System.Windows.Forms.TabPage
    Friend WithEvents ShapeListBox1 As MindFusion.Diagramming.WinForms.ShapeListBox
    Friend WithEvents TabPage3 As System.Windows.Forms.TabPage
    ''' <summary>
    ''' The connector list and the type combo are also Private, so only this class can reach them
    ''' through these fields.
    ''' </summary>
    Private WithEvents _connectorList As System.Windows.Forms.ListBox
    Private WithEvents _connectorTypeCombo As System.Windows.Forms.ComboBox
    Friend WithEvents DarstellungToolStripMenuItem As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents ToolStripButton17 As System.Windows.Forms.ToolStripButton
    Friend WithEvents BildAusrichungToolStripMenuItem As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents BottomCenterToolStripMenuItem As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents BottomToolStripMenuItem As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents UntenRechtsToolStripMenuItem As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents ZentriertToolStripMenuItem As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents AngepasstToolStripMenuItem As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents MitteLinksToolStripMenuItem As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents MitteRechtsToolStripMenuItem As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents ObenLinksToolStripMenuItem As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents ObenRechtsToolStripMenuItem As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents ObenZentriertToolStripMenuItem As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents GestrecktToolStripMenuItem As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents ToolStripSeparator3 As System.Windows.Forms.ToolStripSeparator
    Friend WithEvents CopyToolStripMenuItem As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents PasteToolStripMenuItem As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents SchriftartToolStripMenuItem As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents AusrichtenToolStripMenuItem As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents ObenToolStripMenuItem As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents LinksToolStripMenuItem1 As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents RechtsToolStripMenuItem As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents UntenToolStripMenuItem As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents KeineAktionToolStripMenuItem As System.Windows.Forms.ToolStripMenuItem

    ''' <summary>
    ''' These fields start at 0 or Nothing until something assigns them, so any code that reads them
    ''' must allow for those defaults.
    ''' </summary>
    Private m_applikationnr As Int32
    Private m_mitarbeiternr As Int32
    ''' <summary>
    ''' The Global qualifier is needed here because, inside a class named DiagramControl, the bare
    ''' name DiagramControl would resolve to the class instead of the root namespace.
    ''' </summary>
    Private m_Applicationdb As Global.DiagramControl.QUAVAREL.VV.DB.clsApplication
    Private m_connectionstring As String
    Private m_TempFilepath As String

    ''' <summary>
    ''' This flag defaults to False, so the control counts as editable until the flag is set.
    ''' </summary>
    Private M_FormReadOnly As Boolean
    Private NodeType As Integer

    ''' <summary>
    ''' Being Shared, one array serves all DiagramControl instances, so an assignment made through
    ''' one control is seen by every other. It stays Nothing until assigned.
    ''' </summary>
    Private Shared _connectors As Connector()

End Class
