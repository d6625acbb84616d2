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
        Dim resources As System.ComponentModel.ComponentResourceManager = New System.ComponentModel.ComponentResourceManager(GetType(frmMain))
        Me.Panel2 = New System.Windows.Forms.Panel()
        Me.chkEGMS = New System.Windows.Forms.CheckBox()
        Me.chkEGML = New System.Windows.Forms.CheckBox()
        Me.chkDigiPDF = New System.Windows.Forms.CheckBox()
        Me.chkDigi = New System.Windows.Forms.CheckBox()
        Me.chkEGMA = New System.Windows.Forms.CheckBox()
        Me.chkBilling = New System.Windows.Forms.CheckBox()
        Me.Panel3 = New System.Windows.Forms.Panel()
        Me.Label4 = New System.Windows.Forms.Label()
        Me.ProgressBar1 = New System.Windows.Forms.ProgressBar()
        Me.Label2 = New System.Windows.Forms.Label()
        Me.Label3 = New System.Windows.Forms.Label()
        Me.chkCGMS = New System.Windows.Forms.CheckBox()
        Me.chkCGMA = New System.Windows.Forms.CheckBox()
        Me.chkIGM = New System.Windows.Forms.CheckBox()
        Me.chkDocs = New System.Windows.Forms.CheckBox()
        Me.chkImport = New System.Windows.Forms.CheckBox()
        Me.chkExport = New System.Windows.Forms.CheckBox()
        Me.Panel1 = New System.Windows.Forms.Panel()
        Me.chkShortCut = New System.Windows.Forms.CheckBox()
        Me.btnInstall = New System.Windows.Forms.Button()
        Me.BackgroundWorker1 = New System.ComponentModel.BackgroundWorker()
        Me.chkIGML = New System.Windows.Forms.CheckBox()
        Me.Panel2.SuspendLayout()
        Me.Panel3.SuspendLayout()
        Me.Panel1.SuspendLayout()
        Me.SuspendLayout()
        '
        'Panel2
        '
        Me.Panel2.BorderStyle = System.Windows.Forms.BorderStyle.FixedSingle
        Me.Panel2.Controls.Add(Me.chkIGML)
        Me.Panel2.Controls.Add(Me.chkEGMS)
        Me.Panel2.Controls.Add(Me.chkEGML)
        Me.Panel2.Controls.Add(Me.chkDigiPDF)
        Me.Panel2.Controls.Add(Me.chkDigi)
        Me.Panel2.Controls.Add(Me.chkEGMA)
        Me.Panel2.Controls.Add(Me.chkBilling)
        Me.Panel2.Controls.Add(Me.Panel3)
        Me.Panel2.Controls.Add(Me.chkCGMS)
        Me.Panel2.Controls.Add(Me.chkCGMA)
        Me.Panel2.Controls.Add(Me.chkIGM)
        Me.Panel2.Controls.Add(Me.chkDocs)
        Me.Panel2.Controls.Add(Me.chkImport)
        Me.Panel2.Controls.Add(Me.chkExport)
        Me.Panel2.Location = New System.Drawing.Point(13, 11)
        Me.Panel2.Name = "Panel2"
        Me.Panel2.Size = New System.Drawing.Size(684, 320)
        Me.Panel2.TabIndex = 1
        '
        'chkEGMS
        '
        Me.chkEGMS.AutoSize = True
        Me.chkEGMS.Font = New System.Drawing.Font("Arial Unicode MS", 12.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.chkEGMS.Location = New System.Drawing.Point(399, 71)
        Me.chkEGMS.Name = "chkEGMS"
        Me.chkEGMS.Size = New System.Drawing.Size(263, 25)
        Me.chkEGMS.TabIndex = 12
        Me.chkEGMS.Text = "Focus ERP - EGM (Sea)  Module"
        Me.chkEGMS.UseVisualStyleBackColor = True
        '
        'chkEGML
        '
        Me.chkEGML.AutoSize = True
        Me.chkEGML.Font = New System.Drawing.Font("Arial Unicode MS", 12.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.chkEGML.Location = New System.Drawing.Point(399, 41)
        Me.chkEGML.Name = "chkEGML"
        Me.chkEGML.Size = New System.Drawing.Size(282, 25)
        Me.chkEGML.TabIndex = 11
        Me.chkEGML.Text = "Focus ERP - Export Report  Module"
        Me.chkEGML.UseVisualStyleBackColor = True
        '
        'chkDigiPDF
        '
        Me.chkDigiPDF.AutoSize = True
        Me.chkDigiPDF.Font = New System.Drawing.Font("Arial Unicode MS", 12.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.chkDigiPDF.Location = New System.Drawing.Point(17, 129)
        Me.chkDigiPDF.Name = "chkDigiPDF"
        Me.chkDigiPDF.Size = New System.Drawing.Size(216, 25)
        Me.chkDigiPDF.TabIndex = 10
        Me.chkDigiPDF.Text = "Focus ERP - DigiSignPDF"
        Me.chkDigiPDF.UseVisualStyleBackColor = True
        '
        'chkDigi
        '
        Me.chkDigi.AutoSize = True
        Me.chkDigi.Font = New System.Drawing.Font("Arial Unicode MS", 12.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.chkDigi.Location = New System.Drawing.Point(17, 99)
        Me.chkDigi.Name = "chkDigi"
        Me.chkDigi.Size = New System.Drawing.Size(183, 25)
        Me.chkDigi.TabIndex = 9
        Me.chkDigi.Text = "Focus ERP - DigiSign"
        Me.chkDigi.UseVisualStyleBackColor = True
        '
        'chkEGMA
        '
        Me.chkEGMA.AutoSize = True
        Me.chkEGMA.Font = New System.Drawing.Font("Arial Unicode MS", 12.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.chkEGMA.Location = New System.Drawing.Point(399, 12)
        Me.chkEGMA.Name = "chkEGMA"
        Me.chkEGMA.Size = New System.Drawing.Size(253, 25)
        Me.chkEGMA.TabIndex = 8
        Me.chkEGMA.Text = "Focus ERP - EGM (Air)  Module"
        Me.chkEGMA.UseVisualStyleBackColor = True
        '
        'chkBilling
        '
        Me.chkBilling.AutoSize = True
        Me.chkBilling.Font = New System.Drawing.Font("Arial Unicode MS", 12.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.chkBilling.Location = New System.Drawing.Point(17, 12)
        Me.chkBilling.Name = "chkBilling"
        Me.chkBilling.Size = New System.Drawing.Size(225, 25)
        Me.chkBilling.TabIndex = 7
        Me.chkBilling.Text = "Focus ERP - Billing Module "
        Me.chkBilling.UseVisualStyleBackColor = True
        '
        'Panel3
        '
        Me.Panel3.BorderStyle = System.Windows.Forms.BorderStyle.FixedSingle
        Me.Panel3.Controls.Add(Me.Label4)
        Me.Panel3.Controls.Add(Me.ProgressBar1)
        Me.Panel3.Controls.Add(Me.Label2)
        Me.Panel3.Controls.Add(Me.Label3)
        Me.Panel3.Location = New System.Drawing.Point(17, 223)
        Me.Panel3.Name = "Panel3"
        Me.Panel3.Size = New System.Drawing.Size(650, 87)
        Me.Panel3.TabIndex = 6
        Me.Panel3.Visible = False
        '
        'Label4
        '
        Me.Label4.AutoSize = True
        Me.Label4.Location = New System.Drawing.Point(12, 68)
        Me.Label4.Name = "Label4"
        Me.Label4.Size = New System.Drawing.Size(23, 13)
        Me.Label4.TabIndex = 15
        Me.Label4.Text = "lbl4"
        '
        'ProgressBar1
        '
        Me.ProgressBar1.Location = New System.Drawing.Point(12, 49)
        Me.ProgressBar1.Name = "ProgressBar1"
        Me.ProgressBar1.Size = New System.Drawing.Size(622, 10)
        Me.ProgressBar1.TabIndex = 14
        '
        'Label2
        '
        Me.Label2.AutoSize = True
        Me.Label2.Location = New System.Drawing.Point(12, 30)
        Me.Label2.Name = "Label2"
        Me.Label2.Size = New System.Drawing.Size(90, 13)
        Me.Label2.TabIndex = 13
        Me.Label2.Text = "Download speed:"
        '
        'Label3
        '
        Me.Label3.AutoSize = True
        Me.Label3.Location = New System.Drawing.Point(12, 8)
        Me.Label3.Name = "Label3"
        Me.Label3.Size = New System.Drawing.Size(47, 13)
        Me.Label3.TabIndex = 12
        Me.Label3.Text = "File size:"
        '
        'chkCGMS
        '
        Me.chkCGMS.AutoSize = True
        Me.chkCGMS.Font = New System.Drawing.Font("Arial Unicode MS", 12.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.chkCGMS.Location = New System.Drawing.Point(17, 70)
        Me.chkCGMS.Name = "chkCGMS"
        Me.chkCGMS.Size = New System.Drawing.Size(264, 25)
        Me.chkCGMS.TabIndex = 5
        Me.chkCGMS.Text = "Focus ERP - CGM (Sea) Module "
        Me.chkCGMS.UseVisualStyleBackColor = True
        '
        'chkCGMA
        '
        Me.chkCGMA.AutoSize = True
        Me.chkCGMA.Font = New System.Drawing.Font("Arial Unicode MS", 12.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.chkCGMA.Location = New System.Drawing.Point(17, 41)
        Me.chkCGMA.Name = "chkCGMA"
        Me.chkCGMA.Size = New System.Drawing.Size(254, 25)
        Me.chkCGMA.TabIndex = 4
        Me.chkCGMA.Text = "Focus ERP - CGM (Air) Module "
        Me.chkCGMA.UseVisualStyleBackColor = True
        '
        'chkIGM
        '
        Me.chkIGM.AutoSize = True
        Me.chkIGM.Font = New System.Drawing.Font("Arial Unicode MS", 12.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.chkIGM.Location = New System.Drawing.Point(399, 132)
        Me.chkIGM.Name = "chkIGM"
        Me.chkIGM.Size = New System.Drawing.Size(210, 25)
        Me.chkIGM.TabIndex = 3
        Me.chkIGM.Text = "Focus ERP - IGM Module"
        Me.chkIGM.UseVisualStyleBackColor = True
        '
        'chkDocs
        '
        Me.chkDocs.AutoSize = True
        Me.chkDocs.Font = New System.Drawing.Font("Arial Unicode MS", 12.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.chkDocs.Location = New System.Drawing.Point(17, 160)
        Me.chkDocs.Name = "chkDocs"
        Me.chkDocs.Size = New System.Drawing.Size(287, 25)
        Me.chkDocs.TabIndex = 2
        Me.chkDocs.Text = "Focus ERP - Documentation Module"
        Me.chkDocs.UseVisualStyleBackColor = True
        '
        'chkImport
        '
        Me.chkImport.AutoSize = True
        Me.chkImport.Font = New System.Drawing.Font("Arial Unicode MS", 12.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.chkImport.Location = New System.Drawing.Point(399, 161)
        Me.chkImport.Name = "chkImport"
        Me.chkImport.Size = New System.Drawing.Size(225, 25)
        Me.chkImport.TabIndex = 1
        Me.chkImport.Text = "Focus ERP - Import Module"
        Me.chkImport.UseVisualStyleBackColor = True
        '
        'chkExport
        '
        Me.chkExport.AutoSize = True
        Me.chkExport.Font = New System.Drawing.Font("Arial Unicode MS", 12.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.chkExport.Location = New System.Drawing.Point(399, 103)
        Me.chkExport.Name = "chkExport"
        Me.chkExport.Size = New System.Drawing.Size(226, 25)
        Me.chkExport.TabIndex = 0
        Me.chkExport.Text = "Focus ERP - Export Module"
        Me.chkExport.UseVisualStyleBackColor = True
        '
        'Panel1
        '
        Me.Panel1.BorderStyle = System.Windows.Forms.BorderStyle.FixedSingle
        Me.Panel1.Controls.Add(Me.chkShortCut)
        Me.Panel1.Controls.Add(Me.btnInstall)
        Me.Panel1.Controls.Add(Me.Panel2)
        Me.Panel1.Location = New System.Drawing.Point(12, 12)
        Me.Panel1.Name = "Panel1"
        Me.Panel1.Size = New System.Drawing.Size(719, 394)
        Me.Panel1.TabIndex = 0
        '
        'chkShortCut
        '
        Me.chkShortCut.AutoSize = True
        Me.chkShortCut.Location = New System.Drawing.Point(32, 339)
        Me.chkShortCut.Name = "chkShortCut"
        Me.chkShortCut.Size = New System.Drawing.Size(143, 17)
        Me.chkShortCut.TabIndex = 3
        Me.chkShortCut.Text = "Create Desktop Shortcut"
        Me.chkShortCut.UseVisualStyleBackColor = True
        '
        'btnInstall
        '
        Me.btnInstall.Enabled = False
        Me.btnInstall.Font = New System.Drawing.Font("Arial Narrow", 12.0!, CType((System.Drawing.FontStyle.Bold Or System.Drawing.FontStyle.Italic), System.Drawing.FontStyle), System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.btnInstall.ForeColor = System.Drawing.Color.DarkGreen
        Me.btnInstall.Location = New System.Drawing.Point(604, 337)
        Me.btnInstall.Name = "btnInstall"
        Me.btnInstall.Size = New System.Drawing.Size(94, 25)
        Me.btnInstall.TabIndex = 2
        Me.btnInstall.Text = "Install"
        Me.btnInstall.TextAlign = System.Drawing.ContentAlignment.TopCenter
        Me.btnInstall.UseVisualStyleBackColor = True
        '
        'chkIGML
        '
        Me.chkIGML.AutoSize = True
        Me.chkIGML.Font = New System.Drawing.Font("Arial Unicode MS", 12.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.chkIGML.Location = New System.Drawing.Point(197, 191)
        Me.chkIGML.Name = "chkIGML"
        Me.chkIGML.Size = New System.Drawing.Size(281, 25)
        Me.chkIGML.TabIndex = 13
        Me.chkIGML.Text = "Focus ERP - Import Report  Module"
        Me.chkIGML.UseVisualStyleBackColor = True
        '
        'frmMain
        '
        Me.AutoScaleDimensions = New System.Drawing.SizeF(6.0!, 13.0!)
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.ClientSize = New System.Drawing.Size(744, 413)
        Me.Controls.Add(Me.Panel1)
        Me.Icon = CType(resources.GetObject("$this.Icon"), System.Drawing.Icon)
        Me.Name = "frmMain"
        Me.StartPosition = System.Windows.Forms.FormStartPosition.CenterParent
        Me.Text = "Installing Components"
        Me.Panel2.ResumeLayout(False)
        Me.Panel2.PerformLayout()
        Me.Panel3.ResumeLayout(False)
        Me.Panel3.PerformLayout()
        Me.Panel1.ResumeLayout(False)
        Me.Panel1.PerformLayout()
        Me.ResumeLayout(False)

    End Sub
    Friend WithEvents Panel2 As System.Windows.Forms.Panel
    Friend WithEvents chkCGMS As System.Windows.Forms.CheckBox
    Friend WithEvents chkCGMA As System.Windows.Forms.CheckBox
    Friend WithEvents chkIGM As System.Windows.Forms.CheckBox
    Friend WithEvents chkDocs As System.Windows.Forms.CheckBox
    Friend WithEvents chkImport As System.Windows.Forms.CheckBox
    Friend WithEvents chkExport As System.Windows.Forms.CheckBox
    Friend WithEvents Panel1 As System.Windows.Forms.Panel
    Friend WithEvents BackgroundWorker1 As System.ComponentModel.BackgroundWorker
    Friend WithEvents btnInstall As System.Windows.Forms.Button
    Friend WithEvents Panel3 As System.Windows.Forms.Panel
    Friend WithEvents Label4 As System.Windows.Forms.Label
    Friend WithEvents ProgressBar1 As System.Windows.Forms.ProgressBar
    Friend WithEvents Label2 As System.Windows.Forms.Label
    Friend WithEvents Label3 As System.Windows.Forms.Label
    Friend WithEvents chkShortCut As System.Windows.Forms.CheckBox
    Friend WithEvents chkBilling As System.Windows.Forms.CheckBox
    Friend WithEvents chkEGMA As System.Windows.Forms.CheckBox
    Friend WithEvents chkDigi As System.Windows.Forms.CheckBox
    Friend WithEvents chkDigiPDF As System.Windows.Forms.CheckBox
    Friend WithEvents chkEGMS As System.Windows.Forms.CheckBox
    Friend WithEvents chkEGML As System.Windows.Forms.CheckBox
    Friend WithEvents chkIGML As System.Windows.Forms.CheckBox

End Class
