Imports System.Runtime.InteropServices
Imports System.ComponentModel
Imports System.Threading
Imports System
Imports System.Math
Imports System.Drawing
Imports System.Windows.Forms

<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Public Class F_Graph
    Inherits System.Windows.Forms.Form

    'Form overrides dispose to clean up the component list.
    <System.Diagnostics.DebuggerNonUserCode()> _
    Protected Overrides Sub Dispose(ByVal disposing As Boolean)
        ' The Finally block makes sure the base form is disposed even if releasing the component
        ' container throws.
        Try
            ' Managed components are released only on an explicit Dispose call, not from the
            ' finalizer path, and only if the container was ever created.
            If disposing AndAlso components IsNot Nothing Then
                components.Dispose()
            End If
        Finally
            MyBase.Dispose(disposing)
        End Try
    End Sub

    'Required by the Windows Form Designer
    Private components As System.ComponentModel.IContainer

    Friend WithEvents ToolStripSplitButton2 As System.Windows.Forms.ToolStripSplitButton
    Friend WithEvents ToolStripMenuItem1 As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents ToolStripMenuItem2 As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents ToolStripSeparator11 As System.Windows.Forms.ToolStripSeparator
    Friend WithEvents ToolStripBtX As System.Windows.Forms.ToolStripButton
    Friend WithEvents ToolStripBtYL As System.Windows.Forms.ToolStripButton
    Friend WithEvents ToolStripBtYR As System.Windows.Forms.ToolStripButton
    Friend WithEvents ToolStripSeparator12 As System.Windows.Forms.ToolStripSeparator
    Friend WithEvents ToolStripButton1 As System.Windows.Forms.ToolStripButton
    ''' <summary>
    ''' DoWork runs on a thread-pool thread and must not touch controls. ProgressChanged and
    ''' RunWorkerCompleted come back on the UI thread when the worker is started from it.
    ''' </summary>
    Friend WithEvents BGupdates As System.ComponentModel.BackgroundWorker
    Friend WithEvents ToolStripBtUpdate As System.Windows.Forms.ToolStripButton
    Friend WithEvents Panel1 As System.Windows.Forms.Panel
    Friend WithEvents LvLog As System.Windows.Forms.ListView
    Friend WithEvents ColumnHeader1 As System.Windows.Forms.ColumnHeader
    Friend WithEvents ColumnHeader2 As System.Windows.Forms.ColumnHeader
    Friend WithEvents ColumnHeader3 As System.Windows.Forms.ColumnHeader
    Friend WithEvents ColumnHeader4 As System.Windows.Forms.ColumnHeader
    Friend WithEvents ColumnHeader5 As System.Windows.Forms.ColumnHeader
    Friend WithEvents ColumnHeader6 As System.Windows.Forms.ColumnHeader
    Friend WithEvents ColumnHeader7 As System.Windows.Forms.ColumnHeader
    Friend WithEvents ToolStripSepUpdate As System.Windows.Forms.ToolStripSeparator
    Friend WithEvents ToolStripEx2 As ToolStripExtensions.ToolStripEx
    Friend WithEvents TsButAddFile As System.Windows.Forms.ToolStripButton
    Friend WithEvents TsBtReload As System.Windows.Forms.ToolStripButton
    Friend WithEvents ToolStripSeparator8 As System.Windows.Forms.ToolStripSeparator
    Friend WithEvents TsBtLog As System.Windows.Forms.ToolStripButton
    Friend WithEvents TsSepLog0 As System.Windows.Forms.ToolStripSeparator
    Friend WithEvents TsBtCopy As System.Windows.Forms.ToolStripButton
    Friend WithEvents TsBtClear As System.Windows.Forms.ToolStripButton
    Friend WithEvents TsSepLog1 As System.Windows.Forms.ToolStripSeparator
    Friend WithEvents TsLbPath As System.Windows.Forms.ToolStripLabel
    Friend WithEvents TsTbPathID As System.Windows.Forms.ToolStripTextBox
    Friend WithEvents TsBtPathPlus As System.Windows.Forms.ToolStripButton
    Friend WithEvents TsBtPathMinus As System.Windows.Forms.ToolStripButton
    Friend WithEvents PictureBox2 As System.Windows.Forms.PictureBox
    Friend WithEvents ToolStripButton2 As System.Windows.Forms.ToolStripButton
    Friend WithEvents ReloadToolStripMenuItem As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents ToolStripDropDownButton1 As System.Windows.Forms.ToolStripDropDownButton
    Friend WithEvents CheckForUpdatesToolStripMenuItem As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents QuitToolStripMenuItem As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents SettingsToolStripMenuItem As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents ToolStripSeparator9 As System.Windows.Forms.ToolStripSeparator
    ''' <summary>
    ''' Ticks on the UI thread, like TimerFileLoad.
    ''' </summary>
    Friend WithEvents MsgTimer As System.Windows.Forms.Timer
    Friend WithEvents TlStDrDnBtHelp As System.Windows.Forms.ToolStripDropDownButton
    Friend WithEvents UserManualToolStripMenuItem As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents FunctionSourceHelpToolStripMenuItem As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents AboutGRAPHiToolStripMenuItem As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents RemoveToolStripMenuItem As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents ToolStripSeparator10 As System.Windows.Forms.ToolStripSeparator
    Friend WithEvents ShowInFolderToolStripMenuItem As System.Windows.Forms.ToolStripMenuItem

#Region "GLOBAL VARIABLES"

#Region "ID and linked Forms"
    Public MyGRAPH As cGraph
    Public MyID As Integer
    Public ColTheme As String

    Public FAxisOpt As F_AxisOpt
    Dim OptDia As F_Settings

#End Region

    ''' <summary>
    ''' Starts False for every new window until something outside sets it.
    ''' </summary>
    Public Initialized As Boolean = False  ' Set to true by Main form at Manual Graph creation. Used at first launch
    ''' <summary>
    ''' A VB array bound is the upper index, so each of these four arrays has seven slots, 0 to 6,
    ''' while six channel controls of each kind are declared in F_Graph.Designer.vb.
    ''' </summary>
    Public ChCheckBox(6) As CheckBox
    Public ChButtons(6) As Button
    Private ChButAx(6) As Button
    Private ChDlog(6) As F_ChConfig

    ' Tracking of mouse clicks for GuideLines drawing
    Private xArea As tArea                      'Variable to add 'XRange' to 'YRange' Structure, to simplify program writing              
    ''' <summary>
    ''' Both MPx and MPy are Integer, because the As clause applies to every name in the list.
    ''' </summary>
    Private MPx, MPy As Integer                'Mouse Pointeur position Datas

    'Class variables
    Public penGrid As Pen       ' Pen to draw the graticule
    Public penPV As Pen         ' Pen to draw the peak-valley graticule
    Public brushPV As SolidBrush        'Brush used to draw the Peak-Valley graph
    Public penAxis As Pen       ' Pen to draw the axis
    Public penFrame As Pen      ' Pen to draw the 'plot area rectangle
    Public brushAx As SolidBrush         ' Brush for the font color of the axis
    Public brushLeg As SolidBrush       ' Brush for the legend
    Public penBox As Pen 'pen for frame around Legend
    Public colBG As Color       ' Color for the background
    Public brushBG As SolidBrush       ' Brush for the background
    ''' <summary>
    ''' Seven entries, 0 to 6. Each holds the default Color value until a colour is assigned.
    ''' </summary>
    Public ChCol() As Color = New Color(6) {}    ' Array to store the trace colors
    Public brushFrame As SolidBrush  'Brush for the background and Frame old (replaced be a collor Panel for uniformization)


#End Region
#Region "Drag & Drop files"
    ''' <summary>
    ''' Nothing until a drop stores file names, so a reader must check for Nothing before using it.
    ''' </summary>
    Dim DropFiles() As String
    Dim DropAutoLoad As Boolean = False
#End Region
#Region "reference Legend display"
    Public bLeg As Boolean
    Public bLegUnit As Boolean  'do we display Units in Legend ?
    Public bLegSource As Boolean     ' do we diplay Source axis in legend ?
    Public bLegFileList As Boolean 'do we display enabled Files in Legend also?
    Public bLegLabels As Boolean         'do we display enabled Labels in Legand (When displaying custom Source) ?
    Public bLegFLfull As Boolean 'do we display enabled Files in Legend also, with big font ?

    Public bMPIpickVal As Boolean 'Are we showin axis values at mouse position ?
    Public bMPIguidelines As Boolean 'Are we showing guidelines at mouse position ? 
    Public bMPIcoords As Boolean
    Private LegMod As Boolean
#End Region
#Region "Draw Lock & TimerState, NStop management"
    ''' <summary>
    ''' Public, so other code can set it as well as this form. It starts False.
    ''' </summary>
    Public DrawLock As Boolean = False
    Private DrawTimerRunning As Boolean = False

#End Region
#Region "SamePlotbutton"
    Private WinAlignDia As F_WinAlign

#End Region
#Region "Sync Axis buttons"
    Private MeFocused As Boolean
    Private CustomSrcDlog As F_CustomSrc
#End Region
#Region "Sync Axis buttons SourcePanel Class"
    Private SrcPanelWasOn As Boolean
    Public PnMenuVisible As Boolean
#End Region
    ''' <summary>
    ''' All three sync flags start False.
    ''' </summary>
    Private bSyncXChecked As Boolean
    Private bSyncYLChecked As Boolean
    Private bSyncYRChecked As Boolean

    Public ShownEventLock As Boolean = False

    ''LOG' & 'MENU' updates
    Public LogOn As Boolean = False
    ''' <summary>
    ''' Bitmaps and the Graphics object hold unmanaged resources. This Dispose override does not
    ''' release them.
    ''' </summary>
    Public BitMapMenu As Bitmap
    Public BitMapMenu2 As Bitmap
    Public myGraphicsMenu As Graphics
    Public MainMenuOn As Boolean
    Private MsgTmrTime As Short
    Private MsgTmrSwitch As Boolean
#Region "INITIALIZATION AND DESTRUCTION"
    ''' <summary>
    ''' InitializeComponent has to run first. Until it does, every designer control field above is
    ''' Nothing.
    ''' </summary>
    Public Sub New()
        InitializeComponent()
    End Sub
#End Region
End Class
