<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class frmItem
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

    'Required by the Windows Form Designer
    Private components As System.ComponentModel.IContainer

    'NOTE: The following procedure is required by the Windows Form Designer
    'It can be modified using the Windows Form Designer.  
    'Do not modify it using the code editor.
    <System.Diagnostics.DebuggerStepThrough()> _
    Private Sub InitializeComponent()
        Me.txtBarcode = New System.Windows.Forms.TextBox
        Me.txtCertificateNo = New System.Windows.Forms.TextBox
        Me.txtSerialNo = New System.Windows.Forms.TextBox
        Me.Label1 = New System.Windows.Forms.Label
        Me.Label2 = New System.Windows.Forms.Label
        Me.Label3 = New System.Windows.Forms.Label
        Me.Label4 = New System.Windows.Forms.Label
        Me.Label5 = New System.Windows.Forms.Label
        Me.Label6 = New System.Windows.Forms.Label
        Me.Label8 = New System.Windows.Forms.Label
        Me.Label9 = New System.Windows.Forms.Label
        Me.Label10 = New System.Windows.Forms.Label
        Me.txtLegs = New System.Windows.Forms.TextBox
        Me.txtLength = New System.Windows.Forms.TextBox
        Me.txtWLL = New System.Windows.Forms.TextBox
        Me.btnSave = New System.Windows.Forms.Button
        Me.btnExit = New System.Windows.Forms.Button
        Me.cboLocation = New System.Windows.Forms.ComboBox
        Me.cboLastTagged = New System.Windows.Forms.ComboBox
        Me.Label7 = New System.Windows.Forms.Label
        Me.txtSize = New System.Windows.Forms.TextBox
        Me.Label11 = New System.Windows.Forms.Label
        Me.btnEdit = New System.Windows.Forms.Button
        Me.Label12 = New System.Windows.Forms.Label
        Me.Label13 = New System.Windows.Forms.Label
        Me.Label14 = New System.Windows.Forms.Label
        Me.Label15 = New System.Windows.Forms.Label
        Me.txtDate = New System.Windows.Forms.TextBox
        Me.txtInitials = New System.Windows.Forms.TextBox
        Me.ckbRepair = New System.Windows.Forms.CheckBox
        Me.ckbOutOfService = New System.Windows.Forms.CheckBox
        Me.cboDescription = New System.Windows.Forms.ComboBox
        Me.txtItemNo = New System.Windows.Forms.TextBox
        Me.SuspendLayout()
        '
        'txtBarcode
        '
        Me.txtBarcode.Location = New System.Drawing.Point(77, 68)
        Me.txtBarcode.MaxLength = 20
        Me.txtBarcode.Name = "txtBarcode"
        Me.txtBarcode.Size = New System.Drawing.Size(157, 20)
        Me.txtBarcode.TabIndex = 0
        '
        'txtCertificateNo
        '
        Me.txtCertificateNo.Location = New System.Drawing.Point(391, 304)
        Me.txtCertificateNo.MaxLength = 20
        Me.txtCertificateNo.Name = "txtCertificateNo"
        Me.txtCertificateNo.Size = New System.Drawing.Size(174, 20)
        Me.txtCertificateNo.TabIndex = 2
        '
        'txtSerialNo
        '
        Me.txtSerialNo.Location = New System.Drawing.Point(391, 268)
        Me.txtSerialNo.MaxLength = 20
        Me.txtSerialNo.Name = "txtSerialNo"
        Me.txtSerialNo.Size = New System.Drawing.Size(174, 20)
        Me.txtSerialNo.TabIndex = 3
        '
        'Label1
        '
        Me.Label1.AutoSize = True
        Me.Label1.Location = New System.Drawing.Point(12, 68)
        Me.Label1.Name = "Label1"
        Me.Label1.Size = New System.Drawing.Size(47, 13)
        Me.Label1.TabIndex = 5
        Me.Label1.Text = "Barcode"
        '
        'Label2
        '
        Me.Label2.AutoSize = True
        Me.Label2.Location = New System.Drawing.Point(11, 100)
        Me.Label2.Name = "Label2"
        Me.Label2.Size = New System.Drawing.Size(48, 13)
        Me.Label2.TabIndex = 6
        Me.Label2.Text = "Location"
        '
        'Label3
        '
        Me.Label3.AutoSize = True
        Me.Label3.Location = New System.Drawing.Point(305, 263)
        Me.Label3.Name = "Label3"
        Me.Label3.Size = New System.Drawing.Size(47, 13)
        Me.Label3.TabIndex = 7
        Me.Label3.Text = "SerialNo"
        '
        'Label4
        '
        Me.Label4.AutoSize = True
        Me.Label4.Location = New System.Drawing.Point(295, 304)
        Me.Label4.Name = "Label4"
        Me.Label4.Size = New System.Drawing.Size(68, 13)
        Me.Label4.TabIndex = 8
        Me.Label4.Text = "CertificateNo"
        '
        'Label5
        '
        Me.Label5.AutoSize = True
        Me.Label5.Location = New System.Drawing.Point(11, 137)
        Me.Label5.Name = "Label5"
        Me.Label5.Size = New System.Drawing.Size(60, 13)
        Me.Label5.TabIndex = 9
        Me.Label5.Text = "Description"
        '
        'Label6
        '
        Me.Label6.AutoSize = True
        Me.Label6.Location = New System.Drawing.Point(12, 184)
        Me.Label6.Name = "Label6"
        Me.Label6.Size = New System.Drawing.Size(42, 13)
        Me.Label6.TabIndex = 10
        Me.Label6.Text = "Quarter"
        '
        'Label8
        '
        Me.Label8.AutoSize = True
        Me.Label8.Location = New System.Drawing.Point(316, 217)
        Me.Label8.Name = "Label8"
        Me.Label8.Size = New System.Drawing.Size(40, 13)
        Me.Label8.TabIndex = 13
        Me.Label8.Text = "Length"
        '
        'Label9
        '
        Me.Label9.AutoSize = True
        Me.Label9.Location = New System.Drawing.Point(319, 135)
        Me.Label9.Name = "Label9"
        Me.Label9.Size = New System.Drawing.Size(30, 13)
        Me.Label9.TabIndex = 14
        Me.Label9.Text = "WLL"
        '
        'Label10
        '
        Me.Label10.AutoSize = True
        Me.Label10.Location = New System.Drawing.Point(316, 189)
        Me.Label10.Name = "Label10"
        Me.Label10.Size = New System.Drawing.Size(30, 13)
        Me.Label10.TabIndex = 15
        Me.Label10.Text = "Legs"
        '
        'txtLegs
        '
        Me.txtLegs.Location = New System.Drawing.Point(391, 177)
        Me.txtLegs.MaxLength = 20
        Me.txtLegs.Name = "txtLegs"
        Me.txtLegs.Size = New System.Drawing.Size(174, 20)
        Me.txtLegs.TabIndex = 17
        '
        'txtLength
        '
        Me.txtLength.Location = New System.Drawing.Point(391, 217)
        Me.txtLength.MaxLength = 20
        Me.txtLength.Name = "txtLength"
        Me.txtLength.Size = New System.Drawing.Size(174, 20)
        Me.txtLength.TabIndex = 18
        '
        'txtWLL
        '
        Me.txtWLL.Location = New System.Drawing.Point(391, 135)
        Me.txtWLL.MaxLength = 20
        Me.txtWLL.Name = "txtWLL"
        Me.txtWLL.Size = New System.Drawing.Size(174, 20)
        Me.txtWLL.TabIndex = 19
        '
        'btnSave
        '
        Me.btnSave.Location = New System.Drawing.Point(453, 330)
        Me.btnSave.Name = "btnSave"
        Me.btnSave.Size = New System.Drawing.Size(112, 38)
        Me.btnSave.TabIndex = 20
        Me.btnSave.Text = "Save"
        Me.btnSave.UseVisualStyleBackColor = True
        '
        'btnExit
        '
        Me.btnExit.Location = New System.Drawing.Point(14, 330)
        Me.btnExit.Name = "btnExit"
        Me.btnExit.Size = New System.Drawing.Size(112, 38)
        Me.btnExit.TabIndex = 21
        Me.btnExit.Text = "Exit"
        Me.btnExit.UseVisualStyleBackColor = True
        '
        'cboLocation
        '
        Me.cboLocation.FormattingEnabled = True
        Me.cboLocation.Location = New System.Drawing.Point(77, 99)
        Me.cboLocation.Name = "cboLocation"
        Me.cboLocation.Size = New System.Drawing.Size(208, 21)
        Me.cboLocation.TabIndex = 22
        '
        'cboLastTagged
        '
        Me.cboLastTagged.FormattingEnabled = True
        Me.cboLastTagged.Location = New System.Drawing.Point(76, 179)
        Me.cboLastTagged.Name = "cboLastTagged"
        Me.cboLastTagged.Size = New System.Drawing.Size(209, 21)
        Me.cboLastTagged.TabIndex = 23
        '
        'Label7
        '
        Me.Label7.AutoSize = True
        Me.Label7.Font = New System.Drawing.Font("Microsoft Sans Serif", 14.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Label7.Location = New System.Drawing.Point(107, 9)
        Me.Label7.Name = "Label7"
        Me.Label7.Size = New System.Drawing.Size(170, 24)
        Me.Label7.TabIndex = 24
        Me.Label7.Text = "Add or Edit an Item"
        '
        'txtSize
        '
        Me.txtSize.Location = New System.Drawing.Point(391, 102)
        Me.txtSize.MaxLength = 20
        Me.txtSize.Name = "txtSize"
        Me.txtSize.Size = New System.Drawing.Size(174, 20)
        Me.txtSize.TabIndex = 25
        '
        'Label11
        '
        Me.Label11.AutoSize = True
        Me.Label11.Location = New System.Drawing.Point(319, 102)
        Me.Label11.Name = "Label11"
        Me.Label11.Size = New System.Drawing.Size(27, 13)
        Me.Label11.TabIndex = 26
        Me.Label11.Text = "Size"
        '
        'btnEdit
        '
        Me.btnEdit.Location = New System.Drawing.Point(240, 68)
        Me.btnEdit.Name = "btnEdit"
        Me.btnEdit.Size = New System.Drawing.Size(45, 20)
        Me.btnEdit.TabIndex = 27
        Me.btnEdit.Text = "Edit"
        Me.btnEdit.UseVisualStyleBackColor = True
        '
        'Label12
        '
        Me.Label12.AutoSize = True
        Me.Label12.Location = New System.Drawing.Point(12, 222)
        Me.Label12.Name = "Label12"
        Me.Label12.Size = New System.Drawing.Size(30, 13)
        Me.Label12.TabIndex = 28
        Me.Label12.Text = "Date"
        '
        'Label13
        '
        Me.Label13.AutoSize = True
        Me.Label13.Location = New System.Drawing.Point(12, 288)
        Me.Label13.Name = "Label13"
        Me.Label13.Size = New System.Drawing.Size(77, 13)
        Me.Label13.TabIndex = 29
        Me.Label13.Text = "Out Of Service"
        '
        'Label14
        '
        Me.Label14.AutoSize = True
        Me.Label14.Location = New System.Drawing.Point(12, 250)
        Me.Label14.Name = "Label14"
        Me.Label14.Size = New System.Drawing.Size(50, 13)
        Me.Label14.TabIndex = 30
        Me.Label14.Text = "In Repair"
        '
        'Label15
        '
        Me.Label15.AutoSize = True
        Me.Label15.Location = New System.Drawing.Point(316, 68)
        Me.Label15.Name = "Label15"
        Me.Label15.Size = New System.Drawing.Size(36, 13)
        Me.Label15.TabIndex = 31
        Me.Label15.Text = "Initials"
        '
        'txtDate
        '
        Me.txtDate.Location = New System.Drawing.Point(76, 219)
        Me.txtDate.MaxLength = 50
        Me.txtDate.Name = "txtDate"
        Me.txtDate.Size = New System.Drawing.Size(209, 20)
        Me.txtDate.TabIndex = 32
        '
        'txtInitials
        '
        Me.txtInitials.Location = New System.Drawing.Point(391, 68)
        Me.txtInitials.MaxLength = 50
        Me.txtInitials.Name = "txtInitials"
        Me.txtInitials.Size = New System.Drawing.Size(174, 20)
        Me.txtInitials.TabIndex = 33
        '
        'ckbRepair
        '
        Me.ckbRepair.AutoSize = True
        Me.ckbRepair.Location = New System.Drawing.Point(111, 253)
        Me.ckbRepair.Name = "ckbRepair"
        Me.ckbRepair.Size = New System.Drawing.Size(15, 14)
        Me.ckbRepair.TabIndex = 34
        Me.ckbRepair.UseVisualStyleBackColor = True
        '
        'ckbOutOfService
        '
        Me.ckbOutOfService.AutoSize = True
        Me.ckbOutOfService.Location = New System.Drawing.Point(111, 291)
        Me.ckbOutOfService.Name = "ckbOutOfService"
        Me.ckbOutOfService.Size = New System.Drawing.Size(15, 14)
        Me.ckbOutOfService.TabIndex = 35
        Me.ckbOutOfService.UseVisualStyleBackColor = True
        '
        'cboDescription
        '
        Me.cboDescription.FormattingEnabled = True
        Me.cboDescription.Location = New System.Drawing.Point(77, 133)
        Me.cboDescription.Name = "cboDescription"
        Me.cboDescription.Size = New System.Drawing.Size(208, 21)
        Me.cboDescription.TabIndex = 36
        '
        'txtItemNo
        '
        Me.txtItemNo.Cursor = System.Windows.Forms.Cursors.Arrow
        Me.txtItemNo.Location = New System.Drawing.Point(298, 14)
        Me.txtItemNo.MaxLength = 50
        Me.txtItemNo.Name = "txtItemNo"
        Me.txtItemNo.Size = New System.Drawing.Size(174, 20)
        Me.txtItemNo.TabIndex = 37
        Me.txtItemNo.Visible = False
        '
        'frmItem
        '
        Me.AutoScaleDimensions = New System.Drawing.SizeF(6.0!, 13.0!)
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.ClientSize = New System.Drawing.Size(580, 381)
        Me.Controls.Add(Me.txtItemNo)
        Me.Controls.Add(Me.cboDescription)
        Me.Controls.Add(Me.ckbOutOfService)
        Me.Controls.Add(Me.ckbRepair)
        Me.Controls.Add(Me.txtInitials)
        Me.Controls.Add(Me.txtDate)
        Me.Controls.Add(Me.Label15)
        Me.Controls.Add(Me.Label14)
        Me.Controls.Add(Me.Label13)
        Me.Controls.Add(Me.Label12)
        Me.Controls.Add(Me.btnEdit)
        Me.Controls.Add(Me.Label11)
        Me.Controls.Add(Me.txtSize)
        Me.Controls.Add(Me.Label7)
        Me.Controls.Add(Me.cboLastTagged)
        Me.Controls.Add(Me.cboLocation)
        Me.Controls.Add(Me.btnExit)
        Me.Controls.Add(Me.btnSave)
        Me.Controls.Add(Me.txtWLL)
        Me.Controls.Add(Me.txtLength)
        Me.Controls.Add(Me.txtLegs)
        Me.Controls.Add(Me.Label10)
        Me.Controls.Add(Me.Label9)
        Me.Controls.Add(Me.Label8)
        Me.Controls.Add(Me.Label6)
        Me.Controls.Add(Me.Label5)
        Me.Controls.Add(Me.Label4)
        Me.Controls.Add(Me.Label3)
        Me.Controls.Add(Me.Label2)
        Me.Controls.Add(Me.Label1)
        Me.Controls.Add(Me.txtSerialNo)
        Me.Controls.Add(Me.txtCertificateNo)
        Me.Controls.Add(Me.txtBarcode)
        Me.Name = "frmItem"
        Me.Text = "Add/Edit Items"
        Me.ResumeLayout(False)
        Me.PerformLayout()

    End Sub
    Friend WithEvents txtBarcode As System.Windows.Forms.TextBox
    Friend WithEvents txtCertificateNo As System.Windows.Forms.TextBox
    Friend WithEvents txtSerialNo As System.Windows.Forms.TextBox
    Friend WithEvents Label1 As System.Windows.Forms.Label
    Friend WithEvents Label2 As System.Windows.Forms.Label
    Friend WithEvents Label3 As System.Windows.Forms.Label
    Friend WithEvents Label4 As System.Windows.Forms.Label
    Friend WithEvents Label5 As System.Windows.Forms.Label
    Friend WithEvents Label6 As System.Windows.Forms.Label
    Friend WithEvents Label8 As System.Windows.Forms.Label
    Friend WithEvents Label9 As System.Windows.Forms.Label
    Friend WithEvents Label10 As System.Windows.Forms.Label
    Friend WithEvents txtLegs As System.Windows.Forms.TextBox
    Friend WithEvents txtLength As System.Windows.Forms.TextBox
    Friend WithEvents txtWLL As System.Windows.Forms.TextBox
    Friend WithEvents btnSave As System.Windows.Forms.Button
    Friend WithEvents btnExit As System.Windows.Forms.Button
    Friend WithEvents cboLocation As System.Windows.Forms.ComboBox
    Friend WithEvents cboLastTagged As System.Windows.Forms.ComboBox
    Friend WithEvents Label7 As System.Windows.Forms.Label
    Friend WithEvents txtSize As System.Windows.Forms.TextBox
    Friend WithEvents Label11 As System.Windows.Forms.Label
    Friend WithEvents btnEdit As System.Windows.Forms.Button
    Friend WithEvents Label12 As System.Windows.Forms.Label
    Friend WithEvents Label13 As System.Windows.Forms.Label
    Friend WithEvents Label14 As System.Windows.Forms.Label
    Friend WithEvents Label15 As System.Windows.Forms.Label
    Friend WithEvents txtDate As System.Windows.Forms.TextBox
    Friend WithEvents txtInitials As System.Windows.Forms.TextBox
    Friend WithEvents ckbRepair As System.Windows.Forms.CheckBox
    Friend WithEvents ckbOutOfService As System.Windows.Forms.CheckBox
    Friend WithEvents cboDescription As System.Windows.Forms.ComboBox
    Friend WithEvents txtItemNo As System.Windows.Forms.TextBox
End Class
