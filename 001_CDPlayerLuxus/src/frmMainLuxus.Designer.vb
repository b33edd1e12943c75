<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class frmMainLuxus
    Inherits System.Windows.Forms.Form

    'Form überschreibt den Löschvorgang, um die Komponentenliste zu bereinigen.
    <System.Diagnostics.DebuggerNonUserCode()> _
    Protected Overrides Sub Dispose(ByVal disposing As Boolean)
        If disposing AndAlso components IsNot Nothing Then
            components.Dispose()
        End If
        MyBase.Dispose(disposing)
    End Sub

    'Wird vom Windows Form-Designer benötigt.
    Private components As System.ComponentModel.IContainer

    'Hinweis: Die folgende Prozedur ist für den Windows Form-Designer erforderlich.
    'Das Bearbeiten ist mit dem Windows Form-Designer möglich.  
    'Das Bearbeiten mit dem Code-Editor ist nicht möglich.
    <System.Diagnostics.DebuggerStepThrough()> _
    Private Sub InitializeComponent()
        Dim resources As System.ComponentModel.ComponentResourceManager = New System.ComponentModel.ComponentResourceManager(GetType(frmMainLuxus))
        Me.cmdAction = New System.Windows.Forms.Button
        Me.lblStatus = New System.Windows.Forms.Label
        Me.Label1 = New System.Windows.Forms.Label
        Me.cmdEnde = New System.Windows.Forms.Button
        Me.cboPortName = New System.Windows.Forms.ComboBox
        Me.picFisch = New System.Windows.Forms.PictureBox
        Me.lstWerte = New System.Windows.Forms.ListBox
        CType(Me.picFisch, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.SuspendLayout()
        '
        'cmdAction
        '
        Me.cmdAction.DialogResult = System.Windows.Forms.DialogResult.Cancel
        Me.cmdAction.Font = New System.Drawing.Font("Tahoma", 9.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.cmdAction.Location = New System.Drawing.Point(330, 229)
        Me.cmdAction.Name = "cmdAction"
        Me.cmdAction.Size = New System.Drawing.Size(100, 29)
        Me.cmdAction.TabIndex = 0
        Me.cmdAction.Text = "ACTION"
        Me.cmdAction.UseVisualStyleBackColor = True
        '
        'lblStatus
        '
        Me.lblStatus.BorderStyle = System.Windows.Forms.BorderStyle.Fixed3D
        Me.lblStatus.Font = New System.Drawing.Font("Tahoma", 11.25!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.lblStatus.Location = New System.Drawing.Point(34, 30)
        Me.lblStatus.Name = "lblStatus"
        Me.lblStatus.Size = New System.Drawing.Size(396, 26)
        Me.lblStatus.TabIndex = 1
        Me.lblStatus.Text = "Wenn Interface OK : ACTION"
        Me.lblStatus.TextAlign = System.Drawing.ContentAlignment.MiddleCenter
        '
        'Label1
        '
        Me.Label1.AutoSize = True
        Me.Label1.Location = New System.Drawing.Point(40, 245)
        Me.Label1.Name = "Label1"
        Me.Label1.Size = New System.Drawing.Size(193, 13)
        Me.Label1.TabIndex = 2
        Me.Label1.Text = "Abbruch Interface-Betrieb : ESC-Taste"
        '
        'cmdEnde
        '
        Me.cmdEnde.DialogResult = System.Windows.Forms.DialogResult.Cancel
        Me.cmdEnde.Font = New System.Drawing.Font("Tahoma", 9.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.cmdEnde.Location = New System.Drawing.Point(330, 194)
        Me.cmdEnde.Name = "cmdEnde"
        Me.cmdEnde.Size = New System.Drawing.Size(100, 29)
        Me.cmdEnde.TabIndex = 3
        Me.cmdEnde.Text = "Abbrechen"
        Me.cmdEnde.UseVisualStyleBackColor = True
        '
        'cboPortName
        '
        Me.cboPortName.DisplayMember = "123"
        Me.cboPortName.FormattingEnabled = True
        Me.cboPortName.Items.AddRange(New Object() {"USB", "COM1", "COM2", "COM3", "COM4"})
        Me.cboPortName.Location = New System.Drawing.Point(330, 165)
        Me.cboPortName.Name = "cboPortName"
        Me.cboPortName.Size = New System.Drawing.Size(99, 21)
        Me.cboPortName.TabIndex = 4
        '
        'picFisch
        '
        Me.picFisch.Image = CType(resources.GetObject("picFisch.Image"), System.Drawing.Image)
        Me.picFisch.Location = New System.Drawing.Point(33, 91)
        Me.picFisch.Name = "picFisch"
        Me.picFisch.Size = New System.Drawing.Size(274, 134)
        Me.picFisch.SizeMode = System.Windows.Forms.PictureBoxSizeMode.StretchImage
        Me.picFisch.TabIndex = 5
        Me.picFisch.TabStop = False
        '
        'lstWerte
        '
        Me.lstWerte.FormattingEnabled = True
        Me.lstWerte.Location = New System.Drawing.Point(36, 91)
        Me.lstWerte.Name = "lstWerte"
        Me.lstWerte.Size = New System.Drawing.Size(271, 134)
        Me.lstWerte.TabIndex = 6
        '
        'frmMainLuxus
        '
        Me.AcceptButton = Me.cmdAction
        Me.AutoScaleDimensions = New System.Drawing.SizeF(6.0!, 13.0!)
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.CancelButton = Me.cmdEnde
        Me.ClientSize = New System.Drawing.Size(452, 290)
        Me.Controls.Add(Me.picFisch)
        Me.Controls.Add(Me.cboPortName)
        Me.Controls.Add(Me.cmdEnde)
        Me.Controls.Add(Me.Label1)
        Me.Controls.Add(Me.lblStatus)
        Me.Controls.Add(Me.cmdAction)
        Me.Controls.Add(Me.lstWerte)
        Me.Font = New System.Drawing.Font("Tahoma", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.FormBorderStyle = System.Windows.Forms.FormBorderStyle.FixedSingle
        Me.MaximizeBox = False
        Me.Name = "frmMainLuxus"
        Me.Text = "CD-Player aus Profi Computing, Luxus-Version"
        CType(Me.picFisch, System.ComponentModel.ISupportInitialize).EndInit()
        Me.ResumeLayout(False)
        Me.PerformLayout()

    End Sub
    Friend WithEvents cmdAction As System.Windows.Forms.Button
    Friend WithEvents lblStatus As System.Windows.Forms.Label
    Friend WithEvents Label1 As System.Windows.Forms.Label
    Friend WithEvents cmdEnde As System.Windows.Forms.Button
    Friend WithEvents cboPortName As System.Windows.Forms.ComboBox
    Friend WithEvents picFisch As System.Windows.Forms.PictureBox
    Friend WithEvents lstWerte As System.Windows.Forms.ListBox

End Class
