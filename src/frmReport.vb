' Declares the state of a report form: two chart annotation layers, a FlexChart reference, the
' project being reported on, editing and initialization flags, and designer controls whose events
' are wired through WithEvents. With Option Strict Off, implicit narrowing conversions and
' late-bound calls compile here, so type mismatches show up only at run time.
Option Strict Off
Option Explicit On

Imports C1.Win.FlexGrid
Imports VB = Microsoft.VisualBasic
Imports System.ComponentModel
Imports System.Runtime.CompilerServices
Imports C1.Win.Chart.Annotation
Imports LtBod.modLtBod

Partial Public Class frmReport
	Inherits System.Windows.Forms.Form

	Private DocDir As String

	''' <summary>
	''' Both layers start as Nothing until assigned, so any use of them has to come after they are
	''' set.
	''' </summary>
	Private lyrData As C1.Win.Chart.Annotation.AnnotationLayer
	Private lyrMulti As C1.Win.Chart.Annotation.AnnotationLayer

	Private components As System.ComponentModel.IContainer
    ''' <summary>
    ''' Because these fields are WithEvents, a Handles clause follows the field: assigning a
    ''' different control detaches handlers from the old one and attaches them to the new one.
    ''' </summary>
    Friend WithEvents msHelpWhatsThis As ToolStripMenuItem
    Friend WithEvents ToolStripMenuItem10 As ToolStripSeparator
    Friend WithEvents msHelpAmplified As ToolStripMenuItem
    Friend WithEvents msHelpSpecifications As ToolStripMenuItem
    Friend WithEvents msHelpWorksheets As ToolStripMenuItem
    Friend WithEvents msWSAnalysis As ToolStripMenuItem
    Friend WithEvents msWSDO As ToolStripMenuItem
    Friend WithEvents msWSNit As ToolStripMenuItem
    Friend WithEvents msWSSubmittal As ToolStripMenuItem
    Friend WithEvents ToolStripSeparator7 As ToolStripSeparator
    Friend WithEvents msHelpStdMethods As ToolStripMenuItem
    Friend WithEvents msHelpSOP As ToolStripMenuItem
    Friend WithEvents ToolStripMenuItem11 As ToolStripSeparator
    Friend WithEvents msHelpTechSupport As ToolStripMenuItem
    Friend WithEvents msHelpVersionHistory As ToolStripMenuItem
    Friend WithEvents msHelpConfigure As ToolStripMenuItem
    Friend WithEvents msHelpUpdates As ToolStripMenuItem
    Friend WithEvents msHelpAbout As ToolStripMenuItem
    Friend WithEvents MenuMain As MenuStrip
    Friend WithEvents msHelpIntroduction As ToolStripMenuItem
    Friend WithEvents tblTop As TableLayoutPanel
    Friend WithEvents tpTBodTable As TabPage
    Friend WithEvents btnCalculator As Button
    Friend WithEvents pnlRight As Panel
    Friend WithEvents GrpShow As GroupBox
    Friend WithEvents chkShowTBOD As CheckBox
    Friend WithEvents lblDataset As Label
    Friend WithEvents btnDataset As Button
    Friend WithEvents mnuAdvEnable As ToolStripMenuItem
    Friend WithEvents mnuSep7 As ToolStripSeparator
    Friend WithEvents mnuAdvKeep As ToolStripMenuItem
    Friend WithEvents mnuAdvDelete As ToolStripMenuItem
    Friend WithEvents mnuAdvInsert As ToolStripMenuItem
    Friend WithEvents btnShift As Button
    Friend WithEvents btnNew As Button
    Friend WithEvents mnuAdvShift As ToolStripMenuItem

#Region "Variables"

	Private DragOrigY As Double
	Private EditingEnabled As Boolean
	Private Initializing As Boolean
	''' <summary>
	''' IsMultiComponent and ThisProjectNum are Public, so code outside the form can set them on an
	''' instance; the other state fields are Private.
	''' </summary>
	Public IsMultiComponent As Boolean
	Private GraphOptionType As enumGraphOptions
	Private Modified As Boolean
	Private ThisChart As C1.Win.Chart.FlexChart
	Private ThisProject As clsProject
	Public ThisProjectNum As Integer
	''' <summary>
	''' Columns of the multi-component grid that hold the data points (see BuildReport).
	''' </summary>
	Private Enum ColNumMulti
		''' <summary>
		''' The values act as column indices, so renumbering or reordering these members changes
		''' which grid column each name refers to.
		''' </summary>
		DataNum = 0
		ElapsedOcean = 1
		BODConcOcean = 2
	End Enum

#End Region

End Class
