Imports System.Data.OleDb
Imports System.Drawing.Printing
Imports System.Threading
Imports System.Resources
Imports System.Data.SqlClient
Imports Ionic.Zip
<Microsoft.VisualBasic.CompilerServices.DesignerGenerated()>
Partial Public Class frmMain
    Inherits System.Windows.Forms.Form
    Private DHTMLEditInitialized As Boolean
    Private DateiLänge As Integer
    ''' <summary>
    ''' Like TreeCtr, TreeSelect, PanelBreite, DragAndDrop and SuchModus, this Short field holds
    ''' only -32768 to 32767, and storing a larger value raises an OverflowException unless integer
    ''' overflow checks are turned off for the project.
    ''' </summary>
    Private LinkNumber As Short
    Private LinkText As String
    Private TreeViewNodeKopie As String
    Private TreeCtr As Short
    Private TreeSelect As Short
    ''' <summary>
    ''' Starts as Nothing, as do dropNode and the String fields, until some code assigns it, so any
    ''' reader of these fields has to allow for the unassigned case.
    ''' </summary>
    Private NodeKopie As TreeNode
    Private NodeRText As String
    Private PanelBreite As Short
    Private Satzzeichen As String
    Private DragAndDrop As Short
    Private dropNode As TreeNode
    Private SuchModus As Short
    ''' <summary>
    ''' Declared without WithEvents, so no Handles clause can bind to events on this container.
    ''' </summary>
    Private components As System.ComponentModel.IContainer
    ''' <summary>
    ''' WithEvents lets methods attach to this button's events with Handles clauses, and assigning
    ''' another object to the field moves those handlers from the old object to the new one. Friend
    ''' makes the field reachable from any code in the same assembly.
    ''' </summary>
    Friend WithEvents ToolStripButtonTable As System.Windows.Forms.ToolStripButton
    Friend WithEvents ToolStripButtonFlipFlop As System.Windows.Forms.ToolStripButton
    Friend WithEvents ToolStripSeparator7 As System.Windows.Forms.ToolStripSeparator
    Friend WithEvents ToolStripButtonBack As System.Windows.Forms.ToolStripButton
    Friend WithEvents ToolStripButtonForward As System.Windows.Forms.ToolStripButton
    Friend WithEvents ToolStripSeparator8 As System.Windows.Forms.ToolStripSeparator
    Friend WithEvents ToolStripButtonNewCap As System.Windows.Forms.ToolStripButton
    Friend WithEvents ToolStripButtonNewDoc As System.Windows.Forms.ToolStripButton
    Friend WithEvents ToolStripSeparator9 As System.Windows.Forms.ToolStripSeparator
    Friend WithEvents ToolStripButtonUp As System.Windows.Forms.ToolStripButton
    Friend WithEvents ToolStripButtonDown As System.Windows.Forms.ToolStripButton
    Friend WithEvents ToolStripButtonOpen As System.Windows.Forms.ToolStripButton
    Friend WithEvents ToolStripButtonSave As System.Windows.Forms.ToolStripButton
    Friend WithEvents ToolStripSeparator10 As System.Windows.Forms.ToolStripSeparator
    Friend WithEvents ToolStripButtonPrint As System.Windows.Forms.ToolStripButton
    Friend WithEvents ToolStripSeparator11 As System.Windows.Forms.ToolStripSeparator
    Friend WithEvents ToolStripButtonFind As System.Windows.Forms.ToolStripButton
    Friend WithEvents ToolStripSeparator12 As System.Windows.Forms.ToolStripSeparator
    Friend WithEvents ToolStripButtonCut As System.Windows.Forms.ToolStripButton
    Friend WithEvents ToolStripButtonCopy As System.Windows.Forms.ToolStripButton
    Friend WithEvents ToolStripButtonPaste As System.Windows.Forms.ToolStripButton
    Friend WithEvents ToolStripSeparator13 As System.Windows.Forms.ToolStripSeparator
    Friend WithEvents ToolStripButtonUndo As System.Windows.Forms.ToolStripButton
    Friend WithEvents ToolStripButtonRedo As System.Windows.Forms.ToolStripButton
    Friend WithEvents ToolStripSeparator14 As System.Windows.Forms.ToolStripSeparator
    Friend WithEvents ToolStripButtonTwo As System.Windows.Forms.ToolStripButton
    Friend WithEvents ToolStripButtonOne As System.Windows.Forms.ToolStripButton
    Friend WithEvents ToolStripSeparator15 As System.Windows.Forms.ToolStripSeparator
    Friend WithEvents ToolStripButtonHelp As System.Windows.Forms.ToolStripButton
    Friend WithEvents ToolStripSeparator16 As System.Windows.Forms.ToolStripSeparator
    ''' <summary>
    ''' The menu items are declared WithEvents like the toolbar buttons, so any handler bound to
    ''' them with Handles follows whichever item is stored in the field.
    ''' </summary>
    Friend WithEvents OeffnenToolStripMenuItem As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents SpeichernToolStripMenuItem As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents SpeichernUnterToolStripMenuItem As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents PasswortToolStripMenuItem As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents ToolStripSeparator17 As System.Windows.Forms.ToolStripSeparator
    Friend WithEvents ImportierenToolStripMenuItem As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents ExportierenToolStripMenuItem As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents ToolStripSeparator18 As System.Windows.Forms.ToolStripSeparator
    Friend WithEvents EigenschaftenToolStripMenuItem As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents ToolStripSeparator19 As System.Windows.Forms.ToolStripSeparator
    Friend WithEvents SeiteEinrichtenToolStripMenuItem As System.Windows.Forms.ToolStripMenuItem
End Class
