''' <summary>
''' Loads a flight plan file into an AATPlanner held in Plan, shows its turnpoints in an editable
''' grid and writes the plan back out. OpenPlan builds the plan and fills the grid. It then runs
''' Calculate, which has the plan work out its distances and puts the AlfMin and AlfMax results
''' beside the inner area turnpoints. Radius and angle edits go straight into Plan, but distances
''' refresh only on the next Calculate. SavePlan checks the seed text before the plan writes the
''' file.
''' </summary>
Public Class frmAATPlanner
    ' The opened flight plan; Nothing until a file is read
    Friend Plan As AATPlanner

    Private Sub btnOpen_Click(ByVal sender As Object, ByVal e As EventArgs) Handles btnOpen.Click
        If dlgOpen.ShowDialog() = DialogResult.OK Then
            OpenPlan(dlgOpen.FileName)
        End If
    End Sub

    Friend Sub OpenPlan(ByVal Dat As String)
        Plan = New AATPlanner(Dat)
        dlgSave.FileName = Dat
        ' Turnpoint j stands in row j-1
        dgvWPs.Rows.Clear()
        For j As Integer = 1 To Plan.nWP - 1
            dgvWPs.Rows.Add(Plan.WPs(j).Name, Plan.WPs(j).R, Plan.WPs(j).Angle)
        Next
        txtRandSeed.Text = Plan.RandSeed.ToString()
        lblMessage.Text = ""
        ' Calc and Save both use Plan, so they are enabled only once it is set.
        btnCalc.Enabled = True
        btnSave.Enabled = True
        ShowAAT()
        ' Calculate writes into rows j-1, so it must follow the grid fill above.
        Calculate()
    End Sub

    Private Sub ShowAAT()
        lblAAT.Text = If(Plan.IsAAT(), "AAT task", "No AAT task")
    End Sub

    Private Sub dgvWPs_DataError(ByVal sender As Object, ByVal e As DataGridViewDataErrorEventArgs) Handles dgvWPs.DataError
        ' An entry that is not a whole number is refused: the old value stays
        dgvWPs.CancelEdit()
    End Sub

    Private Sub dgvWPs_CellValueChanged(ByVal sender As Object, ByVal e As DataGridViewCellEventArgs) Handles dgvWPs.CellValueChanged
        ' Calculate's writes to the AlfMin and AlfMax cells raise this event as well; they stop
        ' here, as do name edits.
        If e.ColumnIndex <> colR.Index AndAlso e.ColumnIndex <> colAngle.Index Then Exit Sub
        Dim n As Integer = CInt(dgvWPs.Rows(e.RowIndex).Cells(e.ColumnIndex).Value)
        If e.ColumnIndex = colAngle.Index Then
            Plan.WPs(e.RowIndex + 1).Angle = n
        Else
            Plan.SetRadius(e.RowIndex + 1, n)
            ShowAAT()
        End If
    End Sub

    Private Sub btnCalc_Click(ByVal sender As Object, ByVal e As EventArgs) Handles btnCalc.Click
        Calculate()
    End Sub

    Friend Sub Calculate()
        Plan.CalcDistance()
        lblDist.Text = "Distance: " + Plan.Dist.ToString("0.0") + " km"
        lblMinDist.Text = "Minimum: " + Plan.minDist.ToString("0.0") + " km"
        lblMaxDist.Text = "Maximum: " + Plan.maxDist.ToString("0.0") + " km"
        ' Only the inner area turnpoints are moved by the calculation
        For j As Integer = 1 To Plan.nWP - 1
            Dim moved As Boolean = Plan.WPs(j).isAAT AndAlso j > 1 AndAlso j < Plan.nWP - 1
            ' CObj makes the If result an Object, so Nothing reaches the cell as an empty value
            ' rather than being converted to the type of AlfMin.
            dgvWPs.Rows(j - 1).Cells(colAlfMin.Index).Value = If(moved, CObj(Plan.WPs(j).AlfMin), Nothing)
            dgvWPs.Rows(j - 1).Cells(colAlfMax.Index).Value = If(moved, CObj(Plan.WPs(j).AlfMax), Nothing)
        Next
    End Sub

    Private Sub btnSave_Click(ByVal sender As Object, ByVal e As EventArgs) Handles btnSave.Click
        If dlgSave.ShowDialog() = DialogResult.OK Then
            SavePlan(dlgSave.FileName)
        End If
    End Sub

    Friend Sub SavePlan(ByVal Dat As String)
        Dim n As Integer
        If Not Integer.TryParse(txtRandSeed.Text, n) Then
            lblMessage.Text = "RandSeed must be a whole number; nothing was saved."
            Exit Sub
        End If
        ' An unchanged seed leaves the plan untouched; a bad one has already stopped the save
        ' above, with nothing written.
        If n <> Plan.RandSeed Then Plan.SetRandSeed(n)
        lblMessage.Text = ""
        Plan.Save(Dat)
    End Sub
End Class
