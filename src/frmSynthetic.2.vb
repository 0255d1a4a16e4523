''' <summary>
''' Sets up the dialog that builds a synthetic long-term BOD test. On load it selects the first
''' entry of each of the three combo boxes and fills in the description text. Choosing a curve type
''' hides the five parameter controls and then re-initializes the ones that curve needs. Each gets a
''' label, a display format, a seed, a minimum and a maximum from the project preferences, and a
''' step size. Choosing an error distribution type only relabels the error amount field.
''' </summary>
Public Class frmSynthetic

    Private Sub frmSynthetic_Load(ByVal sender As Object, ByVal e As System.EventArgs) Handles MyBase.Load
        ' Changing the index to 0 raises cboSynth_SelectedIndexChanged, so this line is what first
        ' sets up the parameter controls for the first-order curve.
        cboSynth.SelectedIndex = 0
        cboSynthDistType.SelectedIndex = 0
        cboSynthSpacing.SelectedIndex = 0
        ' In VB "\n" is a literal backslash and letter, not a newline; the Replace call turns it
        ' into ControlChars.NewLine so the paragraph break appears in the text box.
        txtDesriptionSynth.Text = ("This utility can be used to generate a long-term BOD test filled with synthetic data. " _
        & "Use the controls below to select the type of underlying curve fit (e.g., first-order, logistics, etc.) and the parameters used to generate the " _
        & "synthetic series. A new test will be added to your project with the specified number of data points that generally follow the requested curve " _
        & "fit, but that has random errors about that curve fit introduced.\n\nThis synthetic test can be used to reanalyze the data and observe that " _
        & "random errors in lab data collection can suggest underlying curve fits that are not appropriate.").Replace("\n", ControlChars.NewLine)
    End Sub


    Private Sub cboSynth_SelectedIndexChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles cboSynth.SelectedIndexChanged

        ' All five are hidden before any are re-initialized, so each curve type starts from the
        ' same state whatever was chosen before.
        ds1Synth.Visible = False
        ds2Synth.Visible = False
        ds3Synth.Visible = False
        ds4Synth.Visible = False
        ds5Synth.Visible = False
        grpSynth.Text = cboSynth.Text

        ' Parameters that appear twice in one curve, such as both ultimates in cases 2 and 3,
        ' start from the same preference seed and range.
        With ThisProject.ProjectData.Preferences
            Select Case cboSynth.SelectedIndex
                Case 0
                    'First Order
                    ds1Synth.Initialize("FO Ult:", "{0:0.00}", .BODu.Seed, .BODu.Minimum, .BODu.Maximum, 0.01)
                    ds2Synth.Initialize("FO Rate:", "{0:0.000}", .KRate.Seed, .KRate.Minimum, .KRate.Maximum, 0.001)
                Case 1
                    'Logistics
                    ds1Synth.Initialize("Log Ult:", "{0:0.00}", .BODu.Seed, .BODu.Minimum, .BODu.Maximum, 0.01)
                    ds2Synth.Initialize("Log Kn:", "{0:0.000}", .Kn.Seed, .Kn.Minimum, .Kn.Maximum, 0.001)
                    ds3Synth.Initialize("Log A:", "{0:0.000}", .A.Seed, .A.Minimum, .A.Maximum, 0.001)
                Case 2
                    'First order + Logistics
                    ds1Synth.Initialize("FO Ult:", "{0:0.00}", .BODu.Seed, .BODu.Minimum, .BODu.Maximum, 0.01)
                    ds2Synth.Initialize("FO Rate:", "{0:0.000}", .KRate.Seed, .KRate.Minimum, .KRate.Maximum, 0.001)
                    ds3Synth.Initialize("Log Ult:", "{0:0.00}", .BODu.Seed, .BODu.Minimum, .BODu.Maximum, 0.01)
                    ds4Synth.Initialize("Log Kn:", "{0:0.000}", .Kn.Seed, .Kn.Minimum, .Kn.Maximum, 0.001)
                    ds5Synth.Initialize("Log A:", "{0:0.000}", .A.Seed, .A.Minimum, .A.Maximum, 0.001)
                Case 3
                    'Dual First Order
                    ds1Synth.Initialize("FO1 Ult:", "{0:0.00}", .BODu.Seed, .BODu.Minimum, .BODu.Maximum, 0.01)
                    ds2Synth.Initialize("FO1 Rt:", "{0:0.000}", .KRate.Seed, .KRate.Minimum, .KRate.Maximum, 0.001)
                    ds3Synth.Initialize("FO2 Ult:", "{0:0.00}", .BODu.Seed, .BODu.Minimum, .BODu.Maximum, 0.01)
                    ds4Synth.Initialize("FO2 Rt:", "{0:0.000}", .KRate.Seed, .KRate.Minimum, .KRate.Maximum, 0.001)
                Case 4
                    'Lagged First Order
                    ds1Synth.Initialize("FO Ult:", "{0:0.00}", .BODu.Seed, .BODu.Minimum, .BODu.Maximum, 0.01)
                    ds2Synth.Initialize("FO Rate:", "{0:0.000}", .KRate.Seed, .KRate.Minimum, .KRate.Maximum, 0.001)
                    ds3Synth.Initialize("FO Lag:", "{0:0.0}", .Lag.Seed, .Lag.Minimum, .Lag.Maximum, 0.1)
            End Select
        End With

    End Sub

    Private Sub cboSynthDistType_SelectedIndexChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles cboSynthDistType.SelectedIndexChanged
        ' Choose is 1-based, so SelectedIndex 0 gives the maximum-error label and 1 gives the
        ' standard-distribution label; any other index makes Choose return Nothing.
        lblSynthMaxError.Text = Choose(cboSynthDistType.SelectedIndex + 1, "&Maximum Error per Data Point (mg/L):", _
                                        "&Standard Distribution of Errors (mg/L):")
    End Sub

End Class
