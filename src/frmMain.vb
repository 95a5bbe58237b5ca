Imports System.Data.OleDb
Imports System.Drawing.Printing
Imports System.Threading
Imports System.Resources
Imports System.Data.SqlClient
Imports Ionic.Zip
<Microsoft.VisualBasic.CompilerServices.DesignerGenerated()>
Partial Public Class frmMain
    Inherits System.Windows.Forms.Form
    ''' <summary>
    ''' None of these private fields has an initialiser, so each starts at its type's default:
    ''' False, 0 or Nothing.
    ''' </summary>
    Private DHTMLEditInitialized As Boolean
    Private DateiLänge As Integer
    ''' <summary>
    ''' Short holds -32,768 to 32,767. With VB's default overflow checking, a count past 32,767
    ''' throws OverflowException instead of wrapping.
    ''' </summary>
    Private LinkNumber As Short
    Private LinkText As String
    Private TreeViewNodeKopie As String
    ''' <summary>
    ''' TreeCtr and TreeSelect share the Short range limit, so they must stay within -32,768 to
    ''' 32,767.
    ''' </summary>
    Private TreeCtr As Short
    Private TreeSelect As Short
    ''' <summary>
    ''' A TreeNode field holds a reference to the node. A TreeView rejects adding a node that
    ''' already sits in a tree until it is removed or cloned.
    ''' </summary>
    Private NodeKopie As TreeNode
    Private NodeRText As String
    ''' <summary>
    ''' Assigning an Integer width above 32,767 to this Short throws OverflowException.
    ''' </summary>
    Private PanelBreite As Short
    Private Satzzeichen As String
    Private DragAndDrop As Short
    ''' <summary>
    ''' This field is Nothing whenever no node is stored, so it must be checked before use.
    ''' </summary>
    Private dropNode As TreeNode
    Private SuchModus As Short
    ''' <summary>
    ''' The components container is Nothing until assigned, so any code that disposes it has to test
    ''' for Nothing first.
    ''' </summary>
    Private components As System.ComponentModel.IContainer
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
