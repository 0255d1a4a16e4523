' Edits the current project's curve-fit preferences in a dialog. On load, a grid gets a header row
' and one row per fitted parameter holding its seed, minimum and maximum, plus a choice between
' computed and table seeds and an iteration limit. OK reads the grid back in the same parameter
' and column order and stores everything into the project's preferences. Cancel stores nothing.
' Both buttons set DialogResult and hide the dialog so the caller can read the outcome.
Imports C1.Win.FlexGrid
Public Class frmPreferences

    Public Sub New()
        InitializeComponent()
    End Sub

    'Reads the seed, min, max values for the five parameters from the project preferences and places them in the grid
    Private Sub frmPreferences_Load(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles MyBase.Load
        With fgCurveFit
            ' One header row plus one row for each of the five parameters written below.
            .Rows.Count = 6
            Dim rownum As Short = 0
            fgCurveFit.SetRow(rownum, "Parameter", "Seed|Value", "Minimum|Value", "Maximum|Value")
            ' Only the seed column is typed as Single and right-aligned; the minimum and maximum
            ' columns keep their defaults.
            .Cols(1).DataType = GetType(System.Single)
            .Cols(1).TextAlign = C1.Win.FlexGrid.TextAlignEnum.RightBottom
            With ThisProject.ProjectData.Preferences.BODu
                fgCurveFit.SetRow(rownum, "First Order/Logistics BODu", .Seed, .Minimum, .Maximum)
            End With
            With ThisProject.ProjectData.Preferences.KRate
                fgCurveFit.SetRow(rownum, "First Order KRate", .Seed, .Minimum, .Maximum)
            End With
            With ThisProject.ProjectData.Preferences.Kn
                fgCurveFit.SetRow(rownum, "Logistics Kn", .Seed, .Minimum, .Maximum)
            End With
            With ThisProject.ProjectData.Preferences.A
                fgCurveFit.SetRow(rownum, "Logistics A", .Seed, .Minimum, .Maximum)
            End With
            With ThisProject.ProjectData.Preferences.Lag
                fgCurveFit.SetRow(rownum, "Lagged First Order Lag", .Seed, .Minimum, .Maximum)
            End With
            .AutoSizeCol(0)
        End With
        'set (standard) radio button options
        optThomas.Checked = ThisProject.ProjectData.Preferences.EstimateSeeds
        ' The two options are kept opposite, so exactly one is checked when the dialog opens.
        optTable.Checked = Not optThomas.Checked
        'Maximum Iterations Allowed in Non-linear Curve Fit
        txtMaxIterations.Text = CStr(ThisProject.ProjectData.Preferences.MaxIterations)
    End Sub

    'This is the reverse of the above
    Private Sub btnOK_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnOK.Click
        ' Row 0 is the header, so reading starts at the first parameter row.
        Dim rownum As Short = 1
        Dim colnum As Short
        Dim maxIterations As Short
        Try
            ' Val returns a Double, and CShort rounds fractions, so "12.5" becomes 12 and "40000"
            ' throws the overflow caught below.
            maxIterations = CShort(Val(txtMaxIterations.Text))
        Catch ex As OverflowException
            MsgBox("The maximum iterations value is too large.", MsgBoxStyle.Exclamation)
            txtMaxIterations.Focus()
            ' Leaving here before the With block means a bad limit leaves every preference
            ' unchanged.
            Exit Sub
        End Try
        With ThisProject.ProjectData.Preferences
            ' Each block reads seed, minimum and maximum in the same order Load wrote them, and
            ' the blocks follow the same parameter row order, so changing either order misassigns
            ' values.
            With .BODu
                colnum = 1
                ' CSng fails on text that cannot be converted, and that exception is not caught
                ' here.
                .Seed = CSng(fgCurveFit.GetCell(rownum, colnum, Nothing, False))
                .Minimum = CSng(fgCurveFit.GetCell(rownum, colnum, Nothing, False))
                .Maximum = CSng(fgCurveFit.GetCell(rownum, colnum, Nothing, True))
            End With
            With .KRate
                colnum = 1
                .Seed = CSng(fgCurveFit.GetCell(rownum, colnum, Nothing, False))
                .Minimum = CSng(fgCurveFit.GetCell(rownum, colnum, Nothing, False))
                .Maximum = CSng(fgCurveFit.GetCell(rownum, colnum, Nothing, True))
            End With
            With .Kn
                colnum = 1
                .Seed = CSng(fgCurveFit.GetCell(rownum, colnum, Nothing, False))
                .Minimum = CSng(fgCurveFit.GetCell(rownum, colnum, Nothing, False))
                .Maximum = CSng(fgCurveFit.GetCell(rownum, colnum, Nothing, True))
            End With
            With .A
                colnum = 1
                .Seed = CSng(fgCurveFit.GetCell(rownum, colnum, Nothing, False))
                .Minimum = CSng(fgCurveFit.GetCell(rownum, colnum, Nothing, False))
                .Maximum = CSng(fgCurveFit.GetCell(rownum, colnum, Nothing, True))
            End With
            With .Lag
                colnum = 1
                .Seed = CSng(fgCurveFit.GetCell(rownum, colnum, Nothing, False))
                .Minimum = CSng(fgCurveFit.GetCell(rownum, colnum, Nothing, False))
                .Maximum = CSng(fgCurveFit.GetCell(rownum, colnum, Nothing, True))
            End With
            ' True means Thomas' method computes the seeds, and false forces the table values. For
            ' the iteration limit, blank or non-numeric text gives 0, and a value outside the
            ' Short range is refused before anything is stored.
            .EstimateSeeds = optThomas.Checked
            'Maximum Iterations Allowed in Non-linear Curve Fit
            .MaxIterations = maxIterations
        End With
        Me.DialogResult = Windows.Forms.DialogResult.OK
        Me.Hide()
    End Sub

    Private Sub btnCancel_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles btnCancel.Click
        ' Nothing is written back, so the project's preferences keep their previous values.
        Me.DialogResult = Windows.Forms.DialogResult.Cancel
        Me.Hide()
    End Sub

End Class
