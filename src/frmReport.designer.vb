Partial Class frmReport
    Inherits System.Windows.Forms.Form

    Private WithEvents SelectedSeries As C1.Win.Chart.Series
    Friend WithEvents btnAdvancedEditing As Button
    Friend WithEvents btnBestFitBod As Button
    Friend WithEvents btnBestFitMulti As Button
    Friend WithEvents btnBestFitNit As Button
    Friend WithEvents btnClearLog As Button
    Friend WithEvents btnDelete As Button
    Friend WithEvents btnFixAndFit As Button
    Friend WithEvents btnLogEntryBod As Button
    Friend WithEvents btnLogEntryMulti As Button
    Friend WithEvents btnLogEntryNit As Button
    Friend WithEvents btnOptions As Button
    Friend WithEvents btnOptionsMulti As Button
    Friend WithEvents btnShowFitBod As Button
    Friend WithEvents btnShowFitMulti As Button
    Friend WithEvents btnShowFitNit As Button
    Friend WithEvents cboComponent As ComboBox
    Friend WithEvents cboFitBOD As ComboBox
    Friend WithEvents cboFitMulti As ComboBox
    Friend WithEvents cboFitNit As ComboBox
    Friend WithEvents cboInfo As ComboBox
    Friend WithEvents chkAxesMulti As CheckBox
    Friend WithEvents chkLegend As CheckBox
    Friend WithEvents chkLegendMulti As CheckBox
    Friend WithEvents chkShowBod As CheckBox
    Friend WithEvents chkShowNBOD As CheckBox
    Friend WithEvents chkShowNit As CheckBox
    Friend WithEvents chtData As C1.Win.Chart.FlexChart
    Friend WithEvents chtGrid As C1.Win.Chart.FlexChart
    Friend WithEvents chtInfo As C1.Win.Chart.FlexChart
    Friend WithEvents chtMulti As C1.Win.Chart.FlexChart
    Friend WithEvents ds1Bod As DataSlider
    Friend WithEvents ds1Multi As DataSlider
    Friend WithEvents ds1Nit As DataSlider
    Friend WithEvents ds2Bod As DataSlider
    Friend WithEvents ds2Multi As DataSlider
    Friend WithEvents ds2Nit As DataSlider
    Friend WithEvents ds3Bod As DataSlider
    Friend WithEvents ds3Multi As DataSlider
End Class
