<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class frmMain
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
        Me.btnExit = New System.Windows.Forms.Button
        Me.btnDownload = New System.Windows.Forms.Button
        Me.btnUploadRecords = New System.Windows.Forms.Button
        Me.btnLocations = New System.Windows.Forms.Button
        Me.btnItems = New System.Windows.Forms.Button
        Me.btnReport = New System.Windows.Forms.Button
        Me.btnDescription = New System.Windows.Forms.Button
        Me.SuspendLayout()
        '
        'btnExit
        '
        Me.btnExit.Location = New System.Drawing.Point(12, 330)
        Me.btnExit.Name = "btnExit"
        Me.btnExit.Size = New System.Drawing.Size(192, 47)
        Me.btnExit.TabIndex = 0
        Me.btnExit.Text = "Exit"
        Me.btnExit.UseVisualStyleBackColor = True
        '
        'btnDownload
        '
        Me.btnDownload.Location = New System.Drawing.Point(12, 277)
        Me.btnDownload.Name = "btnDownload"
        Me.btnDownload.Size = New System.Drawing.Size(192, 47)
        Me.btnDownload.TabIndex = 1
        Me.btnDownload.Text = "Download Records"
        Me.btnDownload.UseVisualStyleBackColor = True
        '
        'btnUploadRecords
        '
        Me.btnUploadRecords.Location = New System.Drawing.Point(12, 224)
        Me.btnUploadRecords.Name = "btnUploadRecords"
        Me.btnUploadRecords.Size = New System.Drawing.Size(192, 47)
        Me.btnUploadRecords.TabIndex = 2
        Me.btnUploadRecords.Text = "Upload Records"
        Me.btnUploadRecords.UseVisualStyleBackColor = True
        '
        'btnLocations
        '
        Me.btnLocations.Location = New System.Drawing.Point(12, 171)
        Me.btnLocations.Name = "btnLocations"
        Me.btnLocations.Size = New System.Drawing.Size(192, 47)
        Me.btnLocations.TabIndex = 3
        Me.btnLocations.Text = "Add/Delete Locations"
        Me.btnLocations.UseVisualStyleBackColor = True
        '
        'btnItems
        '
        Me.btnItems.Location = New System.Drawing.Point(12, 118)
        Me.btnItems.Name = "btnItems"
        Me.btnItems.Size = New System.Drawing.Size(192, 47)
        Me.btnItems.TabIndex = 4
        Me.btnItems.Text = "Add/Edit Items"
        Me.btnItems.UseVisualStyleBackColor = True
        '
        'btnReport
        '
        Me.btnReport.Location = New System.Drawing.Point(12, 12)
        Me.btnReport.Name = "btnReport"
        Me.btnReport.Size = New System.Drawing.Size(192, 47)
        Me.btnReport.TabIndex = 5
        Me.btnReport.Text = "Reports"
        Me.btnReport.UseVisualStyleBackColor = True
        '
        'btnDescription
        '
        Me.btnDescription.Location = New System.Drawing.Point(12, 65)
        Me.btnDescription.Name = "btnDescription"
        Me.btnDescription.Size = New System.Drawing.Size(192, 47)
        Me.btnDescription.TabIndex = 6
        Me.btnDescription.Text = "Add/Edit Descriptions"
        Me.btnDescription.UseVisualStyleBackColor = True
        '
        'frmMain
        '
        Me.AutoScaleDimensions = New System.Drawing.SizeF(6.0!, 13.0!)
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.ClientSize = New System.Drawing.Size(216, 391)
        Me.Controls.Add(Me.btnDescription)
        Me.Controls.Add(Me.btnReport)
        Me.Controls.Add(Me.btnItems)
        Me.Controls.Add(Me.btnLocations)
        Me.Controls.Add(Me.btnUploadRecords)
        Me.Controls.Add(Me.btnDownload)
        Me.Controls.Add(Me.btnExit)
        Me.Name = "frmMain"
        Me.Text = "Asset Management"
        Me.ResumeLayout(False)

    End Sub
    Friend WithEvents btnExit As System.Windows.Forms.Button
    Friend WithEvents btnDownload As System.Windows.Forms.Button
    Friend WithEvents btnUploadRecords As System.Windows.Forms.Button
    Friend WithEvents btnLocations As System.Windows.Forms.Button
    Friend WithEvents btnItems As System.Windows.Forms.Button
    Friend WithEvents btnReport As System.Windows.Forms.Button
    Friend WithEvents btnDescription As System.Windows.Forms.Button
End Class
