' Sets up a form that gathers settings for a synthetic long-term BOD test. On load, it selects the
' first entry in each of three combo boxes and fills the description. Picking a curve type hides
' all five parameter controls, then initializes only the ones that model needs, using seed,
' minimum and maximum values from the project preferences. Picking an error distribution relabels
' the error input.
Option Strict On
Option Explicit On
Public Class frmSynthetic

    Private Sub frmSynthetic_Load(sender As Object, e As EventArgs) Handles MyBase.Load
        ' Moving from no selection to index 0 raises SelectedIndexChanged, so the parameter
        ' controls and the error label are set up before the form first appears.
        Me.cboSynth.SelectedIndex = 0
        Me.cboSynthDistType.SelectedIndex = 0
        Me.cboSynthSpacing.SelectedIndex = 0

        ' VB string literals have no escape sequences, so each literal \n pair is replaced with a
        ' real line break here.
        Me.txtDesriptionSynth.Text = "This utility can be used to generate a long-term BOD test filled with synthetic data. Use the controls below to select the type of underlying curve fit (e.g., first-order, logistics, etc.) and the parameters used to generate the synthetic series. A new test will be added to your project with the specified number of data points that generally follow the requested curve fit, but that has random errors about that curve fit introduced.\n\nThis synthetic test can be used to reanalyze the data and observe that random errors in lab data collection can suggest underlying curve fits that are not appropriate.".Replace("\n", vbNewLine)
    End Sub

    Private Sub cboSynth_SelectedIndexChanged(sender As Object, e As EventArgs) Handles cboSynth.SelectedIndexChanged
        ' Every slot is hidden first, and the cases below initialize only the slots their model
        ' needs, so ds4 and ds5 are set up only for the four- and five-parameter models.
        Me.ds1Synth.Visible = False
        Me.ds2Synth.Visible = False
        Me.ds3Synth.Visible = False
        Me.ds4Synth.Visible = False
        Me.ds5Synth.Visible = False
        Me.grpSynth.Text = Me.cboSynth.Text
        With ThisProject.ProjectData.Preferences
            Select Case Me.cboSynth.SelectedIndex
                Case 0 'First Order
                    ' Each step size matches its format's decimals: 0.01 for "0:0.00", 0.001 for
                    ' three-decimal values and 0.1 for the one-decimal lag.
                    Me.ds1Synth.Initialize("FO Ult:", "{0:0.00}", .BODu.Seed, .BODu.Minimum, .BODu.Maximum, 0.01)
                    Me.ds2Synth.Initialize("FO Rate:", "{0:0.000}", .KRate.Seed, .KRate.Minimum, .KRate.Maximum, 0.001)
                Case 1 'Logistics
                    Me.ds1Synth.Initialize("Log Ult:", "{0:0.00}", .BODu.Seed, .BODu.Minimum, .BODu.Maximum, 0.01)
                    Me.ds2Synth.Initialize("Log Kn:", "{0:0.000}", .Kn.Seed, .Kn.Minimum, .Kn.Maximum, 0.001)
                    Me.ds3Synth.Initialize("Log A:", "{0:0.000}", .A.Seed, .A.Minimum, .A.Maximum, 0.001)
                Case 2 'First Order with Logistics
                    Me.ds1Synth.Initialize("FO Ult:", "{0:0.00}", .BODu.Seed, .BODu.Minimum, .BODu.Maximum, 0.01)
                    Me.ds2Synth.Initialize("FO Rate:", "{0:0.000}", .KRate.Seed, .KRate.Minimum, .KRate.Maximum, 0.001)
                    ' The logistic ultimate reuses the BODu preference range, as the second
                    ' ultimate does in the dual first-order case.
                    Me.ds3Synth.Initialize("Log Ult:", "{0:0.00}", .BODu.Seed, .BODu.Minimum, .BODu.Maximum, 0.01)
                    Me.ds4Synth.Initialize("Log Kn:", "{0:0.000}", .Kn.Seed, .Kn.Minimum, .Kn.Maximum, 0.001)
                    Me.ds5Synth.Initialize("Log A:", "{0:0.000}", .A.Seed, .A.Minimum, .A.Maximum, 0.001)
                Case 3 'Dual First Order
                    Me.ds1Synth.Initialize("FO1 Ult:", "{0:0.00}", .BODu.Seed, .BODu.Minimum, .BODu.Maximum, 0.01)
                    Me.ds2Synth.Initialize("FO1 Rt:", "{0:0.000}", .KRate.Seed, .KRate.Minimum, .KRate.Maximum, 0.001)
                    Me.ds3Synth.Initialize("FO2 Ult:", "{0:0.00}", .BODu.Seed, .BODu.Minimum, .BODu.Maximum, 0.01)
                    Me.ds4Synth.Initialize("FO2 Rt:", "{0:0.000}", .KRate.Seed, .KRate.Minimum, .KRate.Maximum, 0.001)
                Case 4 'Lagged First Order
                    Me.ds1Synth.Initialize("FO Ult:", "{0:0.00}", .BODu.Seed, .BODu.Minimum, .BODu.Maximum, 0.01)
                    Me.ds2Synth.Initialize("FO Rate:", "{0:0.000}", .KRate.Seed, .KRate.Minimum, .KRate.Maximum, 0.001)
                    Me.ds3Synth.Initialize("FO Lag:", "{0:0.0}", .Lag.Seed, .Lag.Minimum, .Lag.Maximum, 0.1)
            End Select
        End With
    End Sub

    Private Sub cboSynthDistType_SelectedIndexChanged(sender As Object, e As EventArgs) Handles cboSynthDistType.SelectedIndexChanged
        ' Choose is one-based, so the zero-based index is shifted by one: index 0 gives the
        ' maximum-error label and index 1 the standard-distribution label.
        Me.lblSynthMaxError.Text = CStr(Choose(Me.cboSynthDistType.SelectedIndex + 1, "&Maximum Error per Data Point (mg/L):", "&Standard Distribution of Errors (mg/L):"))
    End Sub
End Class
