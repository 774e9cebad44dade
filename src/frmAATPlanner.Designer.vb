<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class frmAATPlanner
    Inherits System.Windows.Forms.Form

    'Form overrides dispose to clean up the component list.
    <System.Diagnostics.DebuggerNonUserCode()> _
    Protected Overrides Sub Dispose(ByVal disposing As Boolean)
        Try
            If disposing AndAlso components IsNot Nothing Then
                components.Dispose()
            End If
        Finally
            MyBase.Dispose(disposing)
        End Try
    End Sub

    Private components As System.ComponentModel.IContainer

    <System.Diagnostics.DebuggerStepThrough()> _
    Private Sub InitializeComponent()
        Me.btnOpen = New System.Windows.Forms.Button
        Me.btnCalc = New System.Windows.Forms.Button
        Me.btnSave = New System.Windows.Forms.Button
        Me.dgvWPs = New System.Windows.Forms.DataGridView
        Me.colName = New System.Windows.Forms.DataGridViewTextBoxColumn
        Me.colR = New System.Windows.Forms.DataGridViewTextBoxColumn
        Me.colAngle = New System.Windows.Forms.DataGridViewTextBoxColumn
        Me.colAlfMin = New System.Windows.Forms.DataGridViewTextBoxColumn
        Me.colAlfMax = New System.Windows.Forms.DataGridViewTextBoxColumn
        Me.lblRandSeed = New System.Windows.Forms.Label
        Me.txtRandSeed = New System.Windows.Forms.TextBox
        Me.lblAAT = New System.Windows.Forms.Label
        Me.lblDist = New System.Windows.Forms.Label
        Me.lblMinDist = New System.Windows.Forms.Label
        Me.lblMaxDist = New System.Windows.Forms.Label
        Me.lblMessage = New System.Windows.Forms.Label
        Me.dlgOpen = New System.Windows.Forms.OpenFileDialog
        Me.dlgSave = New System.Windows.Forms.SaveFileDialog
        CType(Me.dgvWPs, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.SuspendLayout()
        '
        'btnOpen
        '
        Me.btnOpen.Location = New System.Drawing.Point(12, 12)
        Me.btnOpen.Size = New System.Drawing.Size(90, 25)
        Me.btnOpen.Text = "Open..."
        '
        'btnCalc
        '
        Me.btnCalc.Enabled = False
        Me.btnCalc.Location = New System.Drawing.Point(108, 12)
        Me.btnCalc.Size = New System.Drawing.Size(90, 25)
        Me.btnCalc.Text = "Calculate"
        '
        'btnSave
        '
        Me.btnSave.Enabled = False
        Me.btnSave.Location = New System.Drawing.Point(204, 12)
        Me.btnSave.Size = New System.Drawing.Size(90, 25)
        Me.btnSave.Text = "Save..."
        '
        'dgvWPs
        '
        Me.dgvWPs.AllowUserToAddRows = False
        Me.dgvWPs.AllowUserToDeleteRows = False
        Me.dgvWPs.AutoSizeColumnsMode = System.Windows.Forms.DataGridViewAutoSizeColumnsMode.Fill
        Me.dgvWPs.Columns.AddRange(New System.Windows.Forms.DataGridViewColumn() {Me.colName, Me.colR, Me.colAngle, Me.colAlfMin, Me.colAlfMax})
        Me.dgvWPs.Location = New System.Drawing.Point(12, 43)
        Me.dgvWPs.Size = New System.Drawing.Size(560, 220)
        '
        'colName
        '
        Me.colName.HeaderText = "Turnpoint"
        Me.colName.ReadOnly = True
        '
        'colR
        '
        Me.colR.HeaderText = "Radius (m)"
        '
        'colAngle
        '
        Me.colAngle.HeaderText = "Angle"
        '
        'colAlfMin
        '
        Me.colAlfMin.HeaderText = "AlfMin"
        Me.colAlfMin.ReadOnly = True
        '
        'colAlfMax
        '
        Me.colAlfMax.HeaderText = "AlfMax"
        Me.colAlfMax.ReadOnly = True
        '
        'lblRandSeed
        '
        Me.lblRandSeed.AutoSize = True
        Me.lblRandSeed.Location = New System.Drawing.Point(12, 275)
        Me.lblRandSeed.Text = "RandSeed:"
        '
        'txtRandSeed
        '
        Me.txtRandSeed.Location = New System.Drawing.Point(90, 272)
        Me.txtRandSeed.Size = New System.Drawing.Size(100, 20)
        '
        'lblAAT
        '
        Me.lblAAT.AutoSize = True
        Me.lblAAT.Location = New System.Drawing.Point(210, 275)
        '
        'lblDist
        '
        Me.lblDist.AutoSize = True
        Me.lblDist.Location = New System.Drawing.Point(12, 305)
        '
        'lblMinDist
        '
        Me.lblMinDist.AutoSize = True
        Me.lblMinDist.Location = New System.Drawing.Point(200, 305)
        '
        'lblMaxDist
        '
        Me.lblMaxDist.AutoSize = True
        Me.lblMaxDist.Location = New System.Drawing.Point(390, 305)
        '
        'lblMessage
        '
        Me.lblMessage.AutoSize = True
        Me.lblMessage.ForeColor = System.Drawing.Color.Red
        Me.lblMessage.Location = New System.Drawing.Point(12, 335)
        '
        'dlgOpen
        '
        Me.dlgOpen.Filter = "Flight plans (*.fpl)|*.fpl"
        '
        'dlgSave
        '
        Me.dlgSave.Filter = "Flight plans (*.fpl)|*.fpl"
        '
        'frmAATPlanner
        '
        Me.ClientSize = New System.Drawing.Size(584, 362)
        Me.Controls.Add(Me.btnOpen)
        Me.Controls.Add(Me.btnCalc)
        Me.Controls.Add(Me.btnSave)
        Me.Controls.Add(Me.dgvWPs)
        Me.Controls.Add(Me.lblRandSeed)
        Me.Controls.Add(Me.txtRandSeed)
        Me.Controls.Add(Me.lblAAT)
        Me.Controls.Add(Me.lblDist)
        Me.Controls.Add(Me.lblMinDist)
        Me.Controls.Add(Me.lblMaxDist)
        Me.Controls.Add(Me.lblMessage)
        Me.Text = "AAT Planner"
        CType(Me.dgvWPs, System.ComponentModel.ISupportInitialize).EndInit()
        Me.ResumeLayout(False)
        Me.PerformLayout()
    End Sub
    Friend WithEvents btnOpen As System.Windows.Forms.Button
    Friend WithEvents btnCalc As System.Windows.Forms.Button
    Friend WithEvents btnSave As System.Windows.Forms.Button
    Friend WithEvents dgvWPs As System.Windows.Forms.DataGridView
    Friend WithEvents colName As System.Windows.Forms.DataGridViewTextBoxColumn
    Friend WithEvents colR As System.Windows.Forms.DataGridViewTextBoxColumn
    Friend WithEvents colAngle As System.Windows.Forms.DataGridViewTextBoxColumn
    Friend WithEvents colAlfMin As System.Windows.Forms.DataGridViewTextBoxColumn
    Friend WithEvents colAlfMax As System.Windows.Forms.DataGridViewTextBoxColumn
    Friend WithEvents lblRandSeed As System.Windows.Forms.Label
    Friend WithEvents txtRandSeed As System.Windows.Forms.TextBox
    Friend WithEvents lblAAT As System.Windows.Forms.Label
    Friend WithEvents lblDist As System.Windows.Forms.Label
    Friend WithEvents lblMinDist As System.Windows.Forms.Label
    Friend WithEvents lblMaxDist As System.Windows.Forms.Label
    Friend WithEvents lblMessage As System.Windows.Forms.Label
    Friend WithEvents dlgOpen As System.Windows.Forms.OpenFileDialog
    Friend WithEvents dlgSave As System.Windows.Forms.SaveFileDialog
End Class
