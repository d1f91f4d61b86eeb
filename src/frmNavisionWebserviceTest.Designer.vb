<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class frmNavisionWebserviceTest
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
        Me.btnCheckConnection = New System.Windows.Forms.Button
        Me.lblTagNo = New System.Windows.Forms.Label
        Me.txtTagNo = New System.Windows.Forms.TextBox
        Me.lblRFID = New System.Windows.Forms.Label
        Me.txtRFID = New System.Windows.Forms.TextBox
        Me.lblDeviceCode = New System.Windows.Forms.Label
        Me.txtDeviceCode = New System.Windows.Forms.TextBox
        Me.btnSendTag = New System.Windows.Forms.Button
        Me.btnQuery = New System.Windows.Forms.Button
        Me.lblResult = New System.Windows.Forms.Label
        Me.btnClose = New System.Windows.Forms.Button
        Me.SuspendLayout()
        '
        'btnCheckConnection
        '
        Me.btnCheckConnection.Location = New System.Drawing.Point(12, 10)
        Me.btnCheckConnection.Size = New System.Drawing.Size(140, 28)
        Me.btnCheckConnection.Text = "Check connection"
        Me.btnCheckConnection.Name = "btnCheckConnection"
        Me.btnCheckConnection.TabIndex = 0
        '
        'lblTagNo
        '
        Me.lblTagNo.AutoSize = True
        Me.lblTagNo.Location = New System.Drawing.Point(12, 55)
        Me.lblTagNo.Text = "Tag Number :"
        Me.lblTagNo.Name = "lblTagNo"
        Me.lblTagNo.TabIndex = 1
        '
        'txtTagNo
        '
        Me.txtTagNo.Location = New System.Drawing.Point(110, 52)
        Me.txtTagNo.Size = New System.Drawing.Size(250, 20)
        Me.txtTagNo.Name = "txtTagNo"
        Me.txtTagNo.TabIndex = 2
        '
        'lblRFID
        '
        Me.lblRFID.AutoSize = True
        Me.lblRFID.Location = New System.Drawing.Point(12, 85)
        Me.lblRFID.Text = "RFID :"
        Me.lblRFID.Name = "lblRFID"
        Me.lblRFID.TabIndex = 3
        '
        'txtRFID
        '
        Me.txtRFID.Location = New System.Drawing.Point(110, 82)
        Me.txtRFID.Size = New System.Drawing.Size(250, 20)
        Me.txtRFID.Name = "txtRFID"
        Me.txtRFID.TabIndex = 4
        '
        'lblDeviceCode
        '
        Me.lblDeviceCode.AutoSize = True
        Me.lblDeviceCode.Location = New System.Drawing.Point(12, 115)
        Me.lblDeviceCode.Text = "Device Code :"
        Me.lblDeviceCode.Name = "lblDeviceCode"
        Me.lblDeviceCode.TabIndex = 5
        '
        'txtDeviceCode
        '
        Me.txtDeviceCode.Location = New System.Drawing.Point(110, 112)
        Me.txtDeviceCode.Size = New System.Drawing.Size(250, 20)
        Me.txtDeviceCode.Name = "txtDeviceCode"
        Me.txtDeviceCode.TabIndex = 6
        '
        'btnSendTag
        '
        Me.btnSendTag.Location = New System.Drawing.Point(12, 142)
        Me.btnSendTag.Size = New System.Drawing.Size(110, 28)
        Me.btnSendTag.Text = "Send tag"
        Me.btnSendTag.Name = "btnSendTag"
        Me.btnSendTag.TabIndex = 7
        '
        'btnQuery
        '
        Me.btnQuery.Location = New System.Drawing.Point(128, 142)
        Me.btnQuery.Size = New System.Drawing.Size(110, 28)
        Me.btnQuery.Text = "Query"
        Me.btnQuery.Name = "btnQuery"
        Me.btnQuery.TabIndex = 8
        '
        'lblResult
        '
        Me.lblResult.Location = New System.Drawing.Point(12, 180)
        Me.lblResult.Size = New System.Drawing.Size(348, 40)
        Me.lblResult.Name = "lblResult"
        Me.lblResult.TabIndex = 9
        '
        'btnClose
        '
        Me.btnClose.DialogResult = System.Windows.Forms.DialogResult.Cancel
        Me.btnClose.Location = New System.Drawing.Point(270, 222)
        Me.btnClose.Size = New System.Drawing.Size(90, 28)
        Me.btnClose.Text = "Close"
        Me.btnClose.Name = "btnClose"
        Me.btnClose.TabIndex = 10
        '
        'frmNavisionWebserviceTest
        '
        Me.ClientSize = New System.Drawing.Size(372, 262)
        Me.CancelButton = Me.btnClose
        Me.Controls.Add(Me.btnCheckConnection)
        Me.Controls.Add(Me.lblTagNo)
        Me.Controls.Add(Me.txtTagNo)
        Me.Controls.Add(Me.lblRFID)
        Me.Controls.Add(Me.txtRFID)
        Me.Controls.Add(Me.lblDeviceCode)
        Me.Controls.Add(Me.txtDeviceCode)
        Me.Controls.Add(Me.btnSendTag)
        Me.Controls.Add(Me.btnQuery)
        Me.Controls.Add(Me.lblResult)
        Me.Controls.Add(Me.btnClose)
        Me.FormBorderStyle = System.Windows.Forms.FormBorderStyle.FixedDialog
        Me.MaximizeBox = False
        Me.MinimizeBox = False
        Me.StartPosition = System.Windows.Forms.FormStartPosition.CenterScreen
        Me.Text = "Navision Web Service Test"
        Me.Name = "frmNavisionWebserviceTest"
        Me.ResumeLayout(False)
        Me.PerformLayout()

    End Sub
    Friend WithEvents btnCheckConnection As System.Windows.Forms.Button
    Friend WithEvents lblTagNo As System.Windows.Forms.Label
    Friend WithEvents txtTagNo As System.Windows.Forms.TextBox
    Friend WithEvents lblRFID As System.Windows.Forms.Label
    Friend WithEvents txtRFID As System.Windows.Forms.TextBox
    Friend WithEvents lblDeviceCode As System.Windows.Forms.Label
    Friend WithEvents txtDeviceCode As System.Windows.Forms.TextBox
    Friend WithEvents btnSendTag As System.Windows.Forms.Button
    Friend WithEvents btnQuery As System.Windows.Forms.Button
    Friend WithEvents lblResult As System.Windows.Forms.Label
    Friend WithEvents btnClose As System.Windows.Forms.Button
End Class
