Partial Class MyFlexGrid
    Inherits C1.Win.FlexGrid.C1FlexGrid

    Protected Overrides Sub Dispose(ByVal disposing As Boolean)
        If disposing Then
            If Not (components Is Nothing) Then
                components.Dispose()
            End If
        End If
        MyBase.Dispose(disposing)
    End Sub

    Private components As System.ComponentModel.IContainer

    'NOTE: The following procedure is required by the Windows Form Designer
    'It can be modified using the Windows Form Designer.  
    'Do not modify it using the code editor.
    <DebuggerStepThrough()> _
    Private Sub InitializeComponent()
        Me.ContextMenuFG = New System.Windows.Forms.ContextMenu
        Me.mnuFGCut = New System.Windows.Forms.MenuItem
        Me.mnuFGCopy = New System.Windows.Forms.MenuItem
        Me.mnuFGPaste = New System.Windows.Forms.MenuItem
        Me.mnuFGDelete = New System.Windows.Forms.MenuItem
        Me.mnuFGSelectAll = New System.Windows.Forms.MenuItem
        Me.mnuSep9 = New System.Windows.Forms.MenuItem
        Me.mnuFGFind = New System.Windows.Forms.MenuItem
        Me.mnuFGFindNext = New System.Windows.Forms.MenuItem
        Me.mnuFGReplace = New System.Windows.Forms.MenuItem
        Me.mnuFGSort = New System.Windows.Forms.MenuItem
        Me.mnuSep10 = New System.Windows.Forms.MenuItem
        Me.mnuFGFill = New System.Windows.Forms.MenuItem
        Me.mnuFGSeries = New System.Windows.Forms.MenuItem
        Me.mnuFGMultiply = New System.Windows.Forms.MenuItem
        Me.mnuFGAdd = New System.Windows.Forms.MenuItem
        Me.mnuSep11 = New System.Windows.Forms.MenuItem
        Me.mnuFGAppend = New System.Windows.Forms.MenuItem
        Me.mnuFGInsert = New System.Windows.Forms.MenuItem
        Me.mnuFGDeleteRows = New System.Windows.Forms.MenuItem
        Me.mnuSep12 = New System.Windows.Forms.MenuItem
        Me.mnuFGExcel = New System.Windows.Forms.MenuItem
        Me.mnuFGPrint = New System.Windows.Forms.MenuItem
        Me.mnuSep13 = New System.Windows.Forms.MenuItem
        Me.mnuFGShowGraph = New System.Windows.Forms.MenuItem
        CType(Me, System.ComponentModel.ISupportInitialize).BeginInit()
        '
        'ContextMenuFG
        '
        Me.ContextMenuFG.MenuItems.AddRange(New System.Windows.Forms.MenuItem() {Me.mnuFGCut, Me.mnuFGCopy, Me.mnuFGPaste, Me.mnuFGDelete, Me.mnuFGSelectAll, Me.mnuSep9, Me.mnuFGFind, Me.mnuFGFindNext, Me.mnuFGReplace, Me.mnuFGSort, Me.mnuSep10, Me.mnuFGFill, Me.mnuFGSeries, Me.mnuFGMultiply, Me.mnuFGAdd, Me.mnuSep11, Me.mnuFGAppend, Me.mnuFGInsert, Me.mnuFGDeleteRows, Me.mnuSep12, Me.mnuFGExcel, Me.mnuFGPrint, Me.mnuSep13, Me.mnuFGShowGraph})
        '
        'mnuFGCut
        '
        Me.mnuFGCut.Index = 0
        Me.mnuFGCut.Shortcut = System.Windows.Forms.Shortcut.CtrlX
        Me.mnuFGCut.Text = "C&ut"
        '
        'mnuFGCopy
        '
        Me.mnuFGCopy.Index = 1
        Me.mnuFGCopy.Shortcut = System.Windows.Forms.Shortcut.CtrlC
        Me.mnuFGCopy.Text = "&Copy"
        '
        'mnuFGPaste
        '
        Me.mnuFGPaste.Index = 2
        Me.mnuFGPaste.Shortcut = System.Windows.Forms.Shortcut.CtrlV
        Me.mnuFGPaste.Text = "&Paste"
        '
        'mnuFGDelete
        '
        Me.mnuFGDelete.Index = 3
        Me.mnuFGDelete.Text = "&Delete"
        '
        'mnuFGSelectAll
        '
        Me.mnuFGSelectAll.Index = 4
        Me.mnuFGSelectAll.Text = "Select &All"
        '
        'mnuSep9
        '
        Me.mnuSep9.Index = 5
        Me.mnuSep9.Text = "-"
        '
        'mnuFGFind
        '
        Me.mnuFGFind.Index = 6
        Me.mnuFGFind.Shortcut = System.Windows.Forms.Shortcut.CtrlF
        Me.mnuFGFind.Text = "&Find..."
        '
        'mnuFGFindNext
        '
        Me.mnuFGFindNext.Index = 7
        Me.mnuFGFindNext.Shortcut = System.Windows.Forms.Shortcut.F3
        Me.mnuFGFindNext.Text = "Find &Next"
        '
        'mnuFGReplace
        '
        Me.mnuFGReplace.Index = 8
        Me.mnuFGReplace.Shortcut = System.Windows.Forms.Shortcut.CtrlH
        Me.mnuFGReplace.Text = "S&earch && Replace..."
        '
        'mnuFGSort
        '
        Me.mnuFGSort.Index = 9
        Me.mnuFGSort.Text = "Sort by Column"
        '
        'mnuSep10
        '
        Me.mnuSep10.Index = 10
        Me.mnuSep10.Text = "-"
        '
        'mnuFGFill
        '
        Me.mnuFGFill.Index = 11
        Me.mnuFGFill.Shortcut = System.Windows.Forms.Shortcut.CtrlL
        Me.mnuFGFill.Text = "&Fill"
        '
        'mnuFGSeries
        '
        Me.mnuFGSeries.Index = 12
        Me.mnuFGSeries.Text = "&Series..."
        '
        'mnuFGMultiply
        '
        Me.mnuFGMultiply.Index = 13
        Me.mnuFGMultiply.Text = "&Multiply..."
        '
        'mnuFGAdd
        '
        Me.mnuFGAdd.Index = 14
        Me.mnuFGAdd.Text = "A&dd..."
        '
        'mnuSep11
        '
        Me.mnuSep11.Index = 15
        Me.mnuSep11.Text = "-"
        Me.mnuSep11.Visible = False
        '
        'mnuFGAppend
        '
        Me.mnuFGAppend.Index = 16
        Me.mnuFGAppend.Text = "Append &Rows..."
        Me.mnuFGAppend.Visible = False
        '
        'mnuFGInsert
        '
        Me.mnuFGInsert.Index = 17
        Me.mnuFGInsert.Text = "&Insert Rows"
        '
        'mnuFGDeleteRows
        '
        Me.mnuFGDeleteRows.Index = 18
        Me.mnuFGDeleteRows.Text = "Delete R&ows"
        '
        'mnuSep12
        '
        Me.mnuSep12.Index = 19
        Me.mnuSep12.Text = "-"
        '
        'mnuFGExcel
        '
        Me.mnuFGExcel.Index = 20
        Me.mnuFGExcel.Text = "Export to E&xcel..."
        '
        'mnuFGPrint
        '
        Me.mnuFGPrint.Index = 21
        Me.mnuFGPrint.Text = "Print..."
        '
        'mnuSep13
        '
        Me.mnuSep13.Index = 22
        Me.mnuSep13.Text = "-"
        '
        'mnuFGShowGraph
        '
        Me.mnuFGShowGraph.Index = 23
        Me.mnuFGShowGraph.Text = "Show &Graph"
        '
        'MyFlexGrid
        '
        Me.Size = New System.Drawing.Size(672, 384)
        CType(Me, System.ComponentModel.ISupportInitialize).EndInit()

    End Sub

    Friend WithEvents ContextMenuFG As System.Windows.Forms.ContextMenu
    Friend WithEvents mnuFGCut As System.Windows.Forms.MenuItem
    Friend WithEvents mnuFGCopy As System.Windows.Forms.MenuItem
    Friend WithEvents mnuFGPaste As System.Windows.Forms.MenuItem
    Friend WithEvents mnuFGDelete As System.Windows.Forms.MenuItem
    Friend WithEvents mnuFGSelectAll As System.Windows.Forms.MenuItem
    Friend WithEvents mnuSep9 As System.Windows.Forms.MenuItem
    Friend WithEvents mnuFGFind As System.Windows.Forms.MenuItem
    Friend WithEvents mnuFGFindNext As System.Windows.Forms.MenuItem
    Friend WithEvents mnuFGReplace As System.Windows.Forms.MenuItem
    Friend WithEvents mnuFGSort As System.Windows.Forms.MenuItem
    Friend WithEvents mnuSep10 As System.Windows.Forms.MenuItem
    Friend WithEvents mnuFGFill As System.Windows.Forms.MenuItem
    Friend WithEvents mnuFGSeries As System.Windows.Forms.MenuItem
    Friend WithEvents mnuFGMultiply As System.Windows.Forms.MenuItem
    Friend WithEvents mnuFGAdd As System.Windows.Forms.MenuItem
    Friend WithEvents mnuSep11 As System.Windows.Forms.MenuItem
    Friend WithEvents mnuFGAppend As System.Windows.Forms.MenuItem
    Friend WithEvents mnuFGInsert As System.Windows.Forms.MenuItem
    Friend WithEvents mnuFGDeleteRows As System.Windows.Forms.MenuItem
    Friend WithEvents mnuSep12 As System.Windows.Forms.MenuItem
    Friend WithEvents mnuFGExcel As System.Windows.Forms.MenuItem
    Friend WithEvents mnuFGPrint As System.Windows.Forms.MenuItem
    Friend WithEvents mnuSep13 As System.Windows.Forms.MenuItem
    Friend WithEvents mnuFGShowGraph As System.Windows.Forms.MenuItem

End Class
