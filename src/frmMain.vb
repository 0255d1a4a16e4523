' Partial main window class that declares the form's menu items, grids, text box and file dialog,
' along with state fields, and builds and tears down its controls. The constructor wires the
' controls through the designer's initialization, and Dispose releases the component container
' before the base form.
Imports System.Drawing.Printing
Imports System.Diagnostics.FileVersionInfo
Imports System.ComponentModel
Imports C1.Win.Chart
Imports C1.Win.Chart.Annotation
Imports C1.Win.FlexGrid
Partial Public Class frmMain
    Inherits System.Windows.Forms.Form

    ''' <summary>
    ''' Container for designer-created components; Dispose releases it together with the form.
    ''' </summary>
    Private components As System.ComponentModel.IContainer
    Friend WithEvents msHelpAbout As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents ToolStripSeparator8 As System.Windows.Forms.ToolStripSeparator
    Friend WithEvents msWSAnalysis As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents msWSDO As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents msWSNit As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents msWSSubmittal As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents ToolStripSeparator7 As System.Windows.Forms.ToolStripSeparator
    Friend WithEvents txtTemperature As System.Windows.Forms.TextBox
    Friend WithEvents fgBounds As MyFlexGrid
    Friend WithEvents fgBOD As MyFlexGrid
    Friend WithEvents fgNit As MyFlexGrid
    Friend WithEvents OpenFileDialog As System.Windows.Forms.OpenFileDialog
    Friend WithEvents msHelpIntroduction As System.Windows.Forms.ToolStripMenuItem

    Private DocDir As String      'Directory containing LtBod help and worksheets
    Private HelpDir As String     'Directory containing LtBod help

    Dim mru As clsMruStripMenu

    Private ActiveVersionNumber As Integer = -1 'index of the test shown in the form, -1 when none
    Private ReadingButtonsEnabled As Boolean
    Private PrevReadingButtonsEnabled As Boolean

    Dim lyrData As AnnotationLayer

    Private colfrmReport As Collection

    ''' <summary>
    ''' InitializeComponent must run first: until it does, every WithEvents field above is Nothing
    ''' and none of its handlers are attached.
    ''' </summary>
    Public Sub New()
        InitializeComponent()
    End Sub

    'Form overrides dispose to clean up the component list.
    <System.Diagnostics.DebuggerNonUserCode()> _
    Protected Overrides Sub Dispose(ByVal disposing As Boolean)
        ' Only an explicit Dispose call (disposing True) with an existing container frees owned
        ' components; the finalizer path skips them.
        If disposing AndAlso components IsNot Nothing Then
            components.Dispose()
        End If
        ' Called last so the base form releases its own handle after the components are gone.
        MyBase.Dispose(disposing)
    End Sub

    'Required by the Windows Form Designer

    Friend WithEvents msHelpContents As System.Windows.Forms.ToolStripMenuItem
End Class
