<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class frmReaderConfiguration
    Inherits System.Windows.Forms.Form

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
        Me.dgvReaders = New System.Windows.Forms.DataGridView
        Me.lblCode = New System.Windows.Forms.Label
        Me.txtCode = New System.Windows.Forms.TextBox
        Me.lblName = New System.Windows.Forms.Label
        Me.txtName = New System.Windows.Forms.TextBox
        Me.lblIPAddress = New System.Windows.Forms.Label
        Me.txtIPAddress = New System.Windows.Forms.TextBox
        Me.lblDirection = New System.Windows.Forms.Label
        Me.txtDirection = New System.Windows.Forms.TextBox
        Me.lblEntryPort = New System.Windows.Forms.Label
        Me.txtEntryPort = New System.Windows.Forms.TextBox
        Me.lblExitPort = New System.Windows.Forms.Label
        Me.txtExitPort = New System.Windows.Forms.TextBox
        Me.btnAdd = New System.Windows.Forms.Button
        Me.btnSave = New System.Windows.Forms.Button
        Me.btnCheck = New System.Windows.Forms.Button
        Me.btnClose = New System.Windows.Forms.Button
        Me.colCode = New System.Windows.Forms.DataGridViewTextBoxColumn
        Me.colName = New System.Windows.Forms.DataGridViewTextBoxColumn
        Me.colIPAddress = New System.Windows.Forms.DataGridViewTextBoxColumn
        Me.colDirection = New System.Windows.Forms.DataGridViewTextBoxColumn
        Me.colEntryPort = New System.Windows.Forms.DataGridViewTextBoxColumn
        Me.colExitPort = New System.Windows.Forms.DataGridViewTextBoxColumn
        Me.colMACAddress = New System.Windows.Forms.DataGridViewTextBoxColumn
        CType(Me.dgvReaders, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.SuspendLayout()
        '
        'dgvReaders
        '
        Me.dgvReaders.AllowUserToAddRows = False
        Me.dgvReaders.AllowUserToDeleteRows = False
        Me.dgvReaders.Anchor = CType(((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Bottom) Or System.Windows.Forms.AnchorStyles.Left) Or System.Windows.Forms.AnchorStyles.Right, System.Windows.Forms.AnchorStyles)
        Me.dgvReaders.AutoGenerateColumns = False
        Me.dgvReaders.Columns.AddRange(New System.Windows.Forms.DataGridViewColumn() {Me.colCode, Me.colName, Me.colIPAddress, Me.colDirection, Me.colEntryPort, Me.colExitPort, Me.colMACAddress})
        Me.dgvReaders.Location = New System.Drawing.Point(12, 12)
        Me.dgvReaders.MultiSelect = False
        Me.dgvReaders.ReadOnly = True
        Me.dgvReaders.RowHeadersVisible = False
        Me.dgvReaders.SelectionMode = System.Windows.Forms.DataGridViewSelectionMode.FullRowSelect
        Me.dgvReaders.Size = New System.Drawing.Size(680, 250)
        Me.dgvReaders.Name = "dgvReaders"
        Me.dgvReaders.TabIndex = 0
        '
        'lblCode
        '
        Me.lblCode.Anchor = CType(System.Windows.Forms.AnchorStyles.Bottom Or System.Windows.Forms.AnchorStyles.Left, System.Windows.Forms.AnchorStyles)
        Me.lblCode.AutoSize = True
        Me.lblCode.Location = New System.Drawing.Point(12, 273)
        Me.lblCode.Text = "Code :"
        Me.lblCode.Name = "lblCode"
        Me.lblCode.TabIndex = 1
        '
        'txtCode
        '
        Me.txtCode.Anchor = CType(System.Windows.Forms.AnchorStyles.Bottom Or System.Windows.Forms.AnchorStyles.Left, System.Windows.Forms.AnchorStyles)
        Me.txtCode.Location = New System.Drawing.Point(100, 270)
        Me.txtCode.Size = New System.Drawing.Size(180, 20)
        Me.txtCode.Name = "txtCode"
        Me.txtCode.TabIndex = 2
        '
        'lblName
        '
        Me.lblName.Anchor = CType(System.Windows.Forms.AnchorStyles.Bottom Or System.Windows.Forms.AnchorStyles.Left, System.Windows.Forms.AnchorStyles)
        Me.lblName.AutoSize = True
        Me.lblName.Location = New System.Drawing.Point(12, 301)
        Me.lblName.Text = "Name :"
        Me.lblName.Name = "lblName"
        Me.lblName.TabIndex = 3
        '
        'txtName
        '
        Me.txtName.Anchor = CType(System.Windows.Forms.AnchorStyles.Bottom Or System.Windows.Forms.AnchorStyles.Left, System.Windows.Forms.AnchorStyles)
        Me.txtName.Location = New System.Drawing.Point(100, 298)
        Me.txtName.Size = New System.Drawing.Size(180, 20)
        Me.txtName.Name = "txtName"
        Me.txtName.TabIndex = 4
        '
        'lblIPAddress
        '
        Me.lblIPAddress.Anchor = CType(System.Windows.Forms.AnchorStyles.Bottom Or System.Windows.Forms.AnchorStyles.Left, System.Windows.Forms.AnchorStyles)
        Me.lblIPAddress.AutoSize = True
        Me.lblIPAddress.Location = New System.Drawing.Point(12, 329)
        Me.lblIPAddress.Text = "IP Address :"
        Me.lblIPAddress.Name = "lblIPAddress"
        Me.lblIPAddress.TabIndex = 5
        '
        'txtIPAddress
        '
        Me.txtIPAddress.Anchor = CType(System.Windows.Forms.AnchorStyles.Bottom Or System.Windows.Forms.AnchorStyles.Left, System.Windows.Forms.AnchorStyles)
        Me.txtIPAddress.Location = New System.Drawing.Point(100, 326)
        Me.txtIPAddress.Size = New System.Drawing.Size(180, 20)
        Me.txtIPAddress.Name = "txtIPAddress"
        Me.txtIPAddress.TabIndex = 6
        '
        'lblDirection
        '
        Me.lblDirection.Anchor = CType(System.Windows.Forms.AnchorStyles.Bottom Or System.Windows.Forms.AnchorStyles.Left, System.Windows.Forms.AnchorStyles)
        Me.lblDirection.AutoSize = True
        Me.lblDirection.Location = New System.Drawing.Point(300, 273)
        Me.lblDirection.Text = "Direction (I/O) :"
        Me.lblDirection.Name = "lblDirection"
        Me.lblDirection.TabIndex = 7
        '
        'txtDirection
        '
        Me.txtDirection.Anchor = CType(System.Windows.Forms.AnchorStyles.Bottom Or System.Windows.Forms.AnchorStyles.Left, System.Windows.Forms.AnchorStyles)
        Me.txtDirection.Location = New System.Drawing.Point(400, 270)
        Me.txtDirection.Size = New System.Drawing.Size(80, 20)
        Me.txtDirection.Name = "txtDirection"
        Me.txtDirection.TabIndex = 8
        '
        'lblEntryPort
        '
        Me.lblEntryPort.Anchor = CType(System.Windows.Forms.AnchorStyles.Bottom Or System.Windows.Forms.AnchorStyles.Left, System.Windows.Forms.AnchorStyles)
        Me.lblEntryPort.AutoSize = True
        Me.lblEntryPort.Location = New System.Drawing.Point(300, 301)
        Me.lblEntryPort.Text = "Entry Port :"
        Me.lblEntryPort.Name = "lblEntryPort"
        Me.lblEntryPort.TabIndex = 9
        '
        'txtEntryPort
        '
        Me.txtEntryPort.Anchor = CType(System.Windows.Forms.AnchorStyles.Bottom Or System.Windows.Forms.AnchorStyles.Left, System.Windows.Forms.AnchorStyles)
        Me.txtEntryPort.Location = New System.Drawing.Point(400, 298)
        Me.txtEntryPort.Size = New System.Drawing.Size(80, 20)
        Me.txtEntryPort.Name = "txtEntryPort"
        Me.txtEntryPort.TabIndex = 10
        '
        'lblExitPort
        '
        Me.lblExitPort.Anchor = CType(System.Windows.Forms.AnchorStyles.Bottom Or System.Windows.Forms.AnchorStyles.Left, System.Windows.Forms.AnchorStyles)
        Me.lblExitPort.AutoSize = True
        Me.lblExitPort.Location = New System.Drawing.Point(300, 329)
        Me.lblExitPort.Text = "Exit Port :"
        Me.lblExitPort.Name = "lblExitPort"
        Me.lblExitPort.TabIndex = 11
        '
        'txtExitPort
        '
        Me.txtExitPort.Anchor = CType(System.Windows.Forms.AnchorStyles.Bottom Or System.Windows.Forms.AnchorStyles.Left, System.Windows.Forms.AnchorStyles)
        Me.txtExitPort.Location = New System.Drawing.Point(400, 326)
        Me.txtExitPort.Size = New System.Drawing.Size(80, 20)
        Me.txtExitPort.Name = "txtExitPort"
        Me.txtExitPort.TabIndex = 12
        '
        'btnAdd
        '
        Me.btnAdd.Anchor = CType(System.Windows.Forms.AnchorStyles.Bottom Or System.Windows.Forms.AnchorStyles.Left, System.Windows.Forms.AnchorStyles)
        Me.btnAdd.Location = New System.Drawing.Point(506, 268)
        Me.btnAdd.Size = New System.Drawing.Size(90, 28)
        Me.btnAdd.Text = "Add"
        Me.btnAdd.Name = "btnAdd"
        Me.btnAdd.TabIndex = 13
        '
        'btnSave
        '
        Me.btnSave.Anchor = CType(System.Windows.Forms.AnchorStyles.Bottom Or System.Windows.Forms.AnchorStyles.Left, System.Windows.Forms.AnchorStyles)
        Me.btnSave.Location = New System.Drawing.Point(602, 268)
        Me.btnSave.Size = New System.Drawing.Size(90, 28)
        Me.btnSave.Text = "Save"
        Me.btnSave.Name = "btnSave"
        Me.btnSave.TabIndex = 14
        '
        'btnCheck
        '
        Me.btnCheck.Anchor = CType(System.Windows.Forms.AnchorStyles.Bottom Or System.Windows.Forms.AnchorStyles.Left, System.Windows.Forms.AnchorStyles)
        Me.btnCheck.Location = New System.Drawing.Point(506, 302)
        Me.btnCheck.Size = New System.Drawing.Size(90, 28)
        Me.btnCheck.Text = "Check"
        Me.btnCheck.Name = "btnCheck"
        Me.btnCheck.TabIndex = 15
        '
        'btnClose
        '
        Me.btnClose.Anchor = CType(System.Windows.Forms.AnchorStyles.Bottom Or System.Windows.Forms.AnchorStyles.Left, System.Windows.Forms.AnchorStyles)
        Me.btnClose.DialogResult = System.Windows.Forms.DialogResult.Cancel
        Me.btnClose.Location = New System.Drawing.Point(602, 302)
        Me.btnClose.Size = New System.Drawing.Size(90, 28)
        Me.btnClose.Text = "Close"
        Me.btnClose.Name = "btnClose"
        Me.btnClose.TabIndex = 16
        '
        'colCode
        '
        Me.colCode.DataPropertyName = "DeviceCode"
        Me.colCode.HeaderText = "Code"
        Me.colCode.Width = 60
        '
        'colName
        '
        Me.colName.DataPropertyName = "DeviceName"
        Me.colName.HeaderText = "Name"
        Me.colName.Width = 150
        '
        'colIPAddress
        '
        Me.colIPAddress.DataPropertyName = "DeviceIPAddress"
        Me.colIPAddress.HeaderText = "IP Address"
        Me.colIPAddress.Width = 110
        '
        'colDirection
        '
        Me.colDirection.DataPropertyName = "DeviceIsIn"
        Me.colDirection.HeaderText = "Direction"
        Me.colDirection.Width = 60
        '
        'colEntryPort
        '
        Me.colEntryPort.DataPropertyName = "DevicePEPortEntry"
        Me.colEntryPort.HeaderText = "Entry Port"
        Me.colEntryPort.Width = 70
        '
        'colExitPort
        '
        Me.colExitPort.DataPropertyName = "DevicePEPortExit"
        Me.colExitPort.HeaderText = "Exit Port"
        Me.colExitPort.Width = 70
        '
        'colMACAddress
        '
        Me.colMACAddress.DataPropertyName = "DeviceMACAddress"
        Me.colMACAddress.HeaderText = "MAC Address"
        Me.colMACAddress.Width = 130
        '
        'frmReaderConfiguration
        '
        Me.ClientSize = New System.Drawing.Size(704, 360)
        Me.CancelButton = Me.btnClose
        Me.Controls.Add(Me.dgvReaders)
        Me.Controls.Add(Me.lblCode)
        Me.Controls.Add(Me.txtCode)
        Me.Controls.Add(Me.lblName)
        Me.Controls.Add(Me.txtName)
        Me.Controls.Add(Me.lblIPAddress)
        Me.Controls.Add(Me.txtIPAddress)
        Me.Controls.Add(Me.lblDirection)
        Me.Controls.Add(Me.txtDirection)
        Me.Controls.Add(Me.lblEntryPort)
        Me.Controls.Add(Me.txtEntryPort)
        Me.Controls.Add(Me.lblExitPort)
        Me.Controls.Add(Me.txtExitPort)
        Me.Controls.Add(Me.btnAdd)
        Me.Controls.Add(Me.btnSave)
        Me.Controls.Add(Me.btnCheck)
        Me.Controls.Add(Me.btnClose)
        Me.StartPosition = System.Windows.Forms.FormStartPosition.CenterScreen
        Me.Text = "Reader Configuration"
        Me.Name = "frmReaderConfiguration"
        CType(Me.dgvReaders, System.ComponentModel.ISupportInitialize).EndInit()
        Me.ResumeLayout(False)
        Me.PerformLayout()

    End Sub
    Friend WithEvents dgvReaders As System.Windows.Forms.DataGridView
    Friend WithEvents lblCode As System.Windows.Forms.Label
    Friend WithEvents txtCode As System.Windows.Forms.TextBox
    Friend WithEvents lblName As System.Windows.Forms.Label
    Friend WithEvents txtName As System.Windows.Forms.TextBox
    Friend WithEvents lblIPAddress As System.Windows.Forms.Label
    Friend WithEvents txtIPAddress As System.Windows.Forms.TextBox
    Friend WithEvents lblDirection As System.Windows.Forms.Label
    Friend WithEvents txtDirection As System.Windows.Forms.TextBox
    Friend WithEvents lblEntryPort As System.Windows.Forms.Label
    Friend WithEvents txtEntryPort As System.Windows.Forms.TextBox
    Friend WithEvents lblExitPort As System.Windows.Forms.Label
    Friend WithEvents txtExitPort As System.Windows.Forms.TextBox
    Friend WithEvents btnAdd As System.Windows.Forms.Button
    Friend WithEvents btnSave As System.Windows.Forms.Button
    Friend WithEvents btnCheck As System.Windows.Forms.Button
    Friend WithEvents btnClose As System.Windows.Forms.Button
    Friend WithEvents colCode As System.Windows.Forms.DataGridViewTextBoxColumn
    Friend WithEvents colName As System.Windows.Forms.DataGridViewTextBoxColumn
    Friend WithEvents colIPAddress As System.Windows.Forms.DataGridViewTextBoxColumn
    Friend WithEvents colDirection As System.Windows.Forms.DataGridViewTextBoxColumn
    Friend WithEvents colEntryPort As System.Windows.Forms.DataGridViewTextBoxColumn
    Friend WithEvents colExitPort As System.Windows.Forms.DataGridViewTextBoxColumn
    Friend WithEvents colMACAddress As System.Windows.Forms.DataGridViewTextBoxColumn
End Class
