Namespace SyvoVio
<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class SyvoVioMainFormBase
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
        Dim resources As System.ComponentModel.ComponentResourceManager = New System.ComponentModel.ComponentResourceManager(GetType(SyvoVioMainFormBase))
        Me.pnlContentPanel = New System.Windows.Forms.Panel()
        Me.pnlBottomPanel = New System.Windows.Forms.Panel()
        Me.bttnBottomPanelOK = New System.Windows.Forms.Button()
        Me.bttnBottomPanelCancel = New System.Windows.Forms.Button()
        Me.pbBottomPanelProgress = New System.Windows.Forms.ProgressBar()
        Me.pnlTopPanel = New System.Windows.Forms.Panel()
        Me.pctbxTopPanelLogo = New System.Windows.Forms.PictureBox()
        Me.pctbxTopPanelCustomerLogo = New System.Windows.Forms.PictureBox()
        Me.lblTopPanelExtensionName = New System.Windows.Forms.Label()
        Me.lblTopPanelExtensionVersion = New System.Windows.Forms.Label()
        Me.pnlBottomPanel.SuspendLayout()
        Me.pnlTopPanel.SuspendLayout()
        CType(Me.pctbxTopPanelLogo, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.pctbxTopPanelCustomerLogo, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.SuspendLayout()
        '
        'pnlContentPanel
        '
        Me.pnlContentPanel.Dock = System.Windows.Forms.DockStyle.Fill
        Me.pnlContentPanel.Location = New System.Drawing.Point(0, 50)
        Me.pnlContentPanel.Name = "pnlContentPanel"
        Me.pnlContentPanel.Size = New System.Drawing.Size(584, 326)
        Me.pnlContentPanel.TabIndex = 5
        '
        'pnlBottomPanel
        '
        Me.pnlBottomPanel.Controls.Add(Me.bttnBottomPanelOK)
        Me.pnlBottomPanel.Controls.Add(Me.bttnBottomPanelCancel)
        Me.pnlBottomPanel.Controls.Add(Me.pbBottomPanelProgress)
        Me.pnlBottomPanel.Dock = System.Windows.Forms.DockStyle.Bottom
        Me.pnlBottomPanel.Location = New System.Drawing.Point(0, 376)
        Me.pnlBottomPanel.Name = "pnlBottomPanel"
        Me.pnlBottomPanel.Size = New System.Drawing.Size(584, 35)
        Me.pnlBottomPanel.TabIndex = 4
        '
        'bttnBottomPanelOK
        '
        Me.bttnBottomPanelOK.Anchor = CType((System.Windows.Forms.AnchorStyles.Bottom Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.bttnBottomPanelOK.FlatStyle = System.Windows.Forms.FlatStyle.Flat
        Me.bttnBottomPanelOK.Location = New System.Drawing.Point(502, 6)
        Me.bttnBottomPanelOK.Name = "bttnBottomPanelOK"
        Me.bttnBottomPanelOK.Size = New System.Drawing.Size(75, 23)
        Me.bttnBottomPanelOK.TabIndex = 8
        Me.bttnBottomPanelOK.Text = "OK"
        Me.bttnBottomPanelOK.UseVisualStyleBackColor = True
        '
        'bttnBottomPanelCancel
        '
        Me.bttnBottomPanelCancel.Anchor = CType((System.Windows.Forms.AnchorStyles.Bottom Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.bttnBottomPanelCancel.FlatStyle = System.Windows.Forms.FlatStyle.Flat
        Me.bttnBottomPanelCancel.Location = New System.Drawing.Point(421, 6)
        Me.bttnBottomPanelCancel.Name = "bttnBottomPanelCancel"
        Me.bttnBottomPanelCancel.Size = New System.Drawing.Size(75, 23)
        Me.bttnBottomPanelCancel.TabIndex = 7
        Me.bttnBottomPanelCancel.Text = "Annuleren"
        Me.bttnBottomPanelCancel.UseVisualStyleBackColor = True
        '
        'pbBottomPanelProgress
        '
        Me.pbBottomPanelProgress.Location = New System.Drawing.Point(6, 6)
        Me.pbBottomPanelProgress.Name = "pbBottomPanelProgress"
        Me.pbBottomPanelProgress.Size = New System.Drawing.Size(215, 23)
        Me.pbBottomPanelProgress.TabIndex = 2
        '
        'pnlTopPanel
        '
        Me.pnlTopPanel.BackColor = System.Drawing.Color.FromArgb(CType(CType(9, Byte), Integer), CType(CType(120, Byte), Integer), CType(CType(190, Byte), Integer))
        Me.pnlTopPanel.Controls.Add(Me.pctbxTopPanelLogo)
        Me.pnlTopPanel.Controls.Add(Me.pctbxTopPanelCustomerLogo)
        Me.pnlTopPanel.Controls.Add(Me.lblTopPanelExtensionName)
        Me.pnlTopPanel.Controls.Add(Me.lblTopPanelExtensionVersion)
        Me.pnlTopPanel.Dock = System.Windows.Forms.DockStyle.Top
        Me.pnlTopPanel.ForeColor = System.Drawing.SystemColors.ControlText
        Me.pnlTopPanel.Location = New System.Drawing.Point(0, 0)
        Me.pnlTopPanel.Name = "pnlTopPanel"
        Me.pnlTopPanel.Size = New System.Drawing.Size(584, 50)
        Me.pnlTopPanel.TabIndex = 3
        '
        'pctbxTopPanelLogo
        '
        Me.pctbxTopPanelLogo.Anchor = CType((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.pctbxTopPanelLogo.BackColor = System.Drawing.SystemColors.Window
        Me.pctbxTopPanelLogo.Image = CType(resources.GetObject("pctbxTopPanelLogo.Image"), System.Drawing.Image)
        Me.pctbxTopPanelLogo.InitialImage = Nothing
        Me.pctbxTopPanelLogo.Location = New System.Drawing.Point(458, 5)
        Me.pctbxTopPanelLogo.Name = "pctbxTopPanelLogo"
        Me.pctbxTopPanelLogo.Size = New System.Drawing.Size(122, 41)
        Me.pctbxTopPanelLogo.SizeMode = System.Windows.Forms.PictureBoxSizeMode.AutoSize
        Me.pctbxTopPanelLogo.TabIndex = 0
        Me.pctbxTopPanelLogo.TabStop = False
        '
        'pctbxTopPanelCustomerLogo
        '
        Me.pctbxTopPanelCustomerLogo.Anchor = CType((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.pctbxTopPanelCustomerLogo.BackColor = System.Drawing.Color.Transparent
        Me.pctbxTopPanelCustomerLogo.InitialImage = Nothing
        Me.pctbxTopPanelCustomerLogo.Location = New System.Drawing.Point(332, 5)
        Me.pctbxTopPanelCustomerLogo.MaximumSize = New System.Drawing.Size(122, 41)
        Me.pctbxTopPanelCustomerLogo.Name = "pctbxTopPanelCustomerLogo"
        Me.pctbxTopPanelCustomerLogo.Size = New System.Drawing.Size(122, 41)
        Me.pctbxTopPanelCustomerLogo.SizeMode = System.Windows.Forms.PictureBoxSizeMode.Zoom
        Me.pctbxTopPanelCustomerLogo.TabIndex = 3
        Me.pctbxTopPanelCustomerLogo.TabStop = False
        '
        'lblTopPanelExtensionName
        '
        Me.lblTopPanelExtensionName.Font = New System.Drawing.Font("Segoe UI", 14.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.lblTopPanelExtensionName.ForeColor = System.Drawing.SystemColors.Window
        Me.lblTopPanelExtensionName.Location = New System.Drawing.Point(3, 8)
        Me.lblTopPanelExtensionName.Name = "lblTopPanelExtensionName"
        Me.lblTopPanelExtensionName.Size = New System.Drawing.Size(447, 24)
        Me.lblTopPanelExtensionName.TabIndex = 2
        Me.lblTopPanelExtensionName.Text = "Naam uitbreiding"
        Me.lblTopPanelExtensionName.TextAlign = System.Drawing.ContentAlignment.MiddleCenter
        '
        'lblTopPanelExtensionVersion
        '
        Me.lblTopPanelExtensionVersion.Anchor = CType((System.Windows.Forms.AnchorStyles.Bottom Or System.Windows.Forms.AnchorStyles.Left), System.Windows.Forms.AnchorStyles)
        Me.lblTopPanelExtensionVersion.Font = New System.Drawing.Font("Segoe UI", 6.75!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.lblTopPanelExtensionVersion.ForeColor = System.Drawing.SystemColors.Window
        Me.lblTopPanelExtensionVersion.Location = New System.Drawing.Point(3, 34)
        Me.lblTopPanelExtensionVersion.Name = "lblTopPanelExtensionVersion"
        Me.lblTopPanelExtensionVersion.RightToLeft = System.Windows.Forms.RightToLeft.Yes
        Me.lblTopPanelExtensionVersion.Size = New System.Drawing.Size(447, 12)
        Me.lblTopPanelExtensionVersion.TabIndex = 1
        Me.lblTopPanelExtensionVersion.Text = "Versie"
        Me.lblTopPanelExtensionVersion.TextAlign = System.Drawing.ContentAlignment.MiddleCenter
        '
        'SyvoVioMainFormBase
        '
        Me.AutoScaleDimensions = New System.Drawing.SizeF(6.0!, 13.0!)
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.BackColor = System.Drawing.SystemColors.Window
        Me.ClientSize = New System.Drawing.Size(584, 411)
        Me.Controls.Add(Me.pnlContentPanel)
        Me.Controls.Add(Me.pnlTopPanel)
        Me.Controls.Add(Me.pnlBottomPanel)
        Me.Font = New System.Drawing.Font("Segoe UI", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Icon = CType(resources.GetObject("$this.Icon"), System.Drawing.Icon)
        Me.MaximizeBox = False
        Me.MinimizeBox = False
        Me.MinimumSize = New System.Drawing.Size(450, 325)
        Me.Name = "SyvoVioMainFormBase"
        Me.StartPosition = System.Windows.Forms.FormStartPosition.CenterScreen
        Me.Text = "SyvoVioMainFormBase"
        Me.pnlBottomPanel.ResumeLayout(False)
        Me.pnlTopPanel.ResumeLayout(False)
        Me.pnlTopPanel.PerformLayout()
        CType(Me.pctbxTopPanelLogo, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.pctbxTopPanelCustomerLogo, System.ComponentModel.ISupportInitialize).EndInit()
        Me.ResumeLayout(False)

    End Sub
    Friend WithEvents pnlTopPanel As System.Windows.Forms.Panel
    Friend WithEvents lblTopPanelExtensionName As System.Windows.Forms.Label
    Friend WithEvents lblTopPanelExtensionVersion As System.Windows.Forms.Label
    Protected Friend WithEvents pbBottomPanelProgress As System.Windows.Forms.ProgressBar
    Friend WithEvents pnlBottomPanel As System.Windows.Forms.Panel
    Protected Friend WithEvents bttnBottomPanelCancel As System.Windows.Forms.Button
    Protected Friend WithEvents bttnBottomPanelOK As System.Windows.Forms.Button
    Protected Friend WithEvents pnlContentPanel As System.Windows.Forms.Panel
    Friend WithEvents pctbxTopPanelLogo As System.Windows.Forms.PictureBox
    Friend WithEvents pctbxTopPanelCustomerLogo As System.Windows.Forms.PictureBox

End Class
End Namespace
