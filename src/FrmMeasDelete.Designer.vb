<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()>
Partial Class FrmMeasDelete
    Inherits System.Windows.Forms.Form

    'Das Formular überschreibt den Löschvorgang, um die Komponentenliste zu bereinigen.
    <System.Diagnostics.DebuggerNonUserCode()>
    Protected Overrides Sub Dispose(ByVal disposing As Boolean)
        Try
            If disposing AndAlso components IsNot Nothing Then
                components.Dispose()
            End If
        Finally
            MyBase.Dispose(disposing)
        End Try
    End Sub

    'Wird vom Windows Form-Designer benötigt.
    Private components As System.ComponentModel.IContainer

    'Hinweis: Die folgende Prozedur ist für den Windows Form-Designer erforderlich.
    'Das Bearbeiten ist mit dem Windows Form-Designer möglich.  
    'Das Bearbeiten mit dem Code-Editor ist nicht möglich.
    <System.Diagnostics.DebuggerStepThrough()>
    Private Sub InitializeComponent()
        Dim resources As System.ComponentModel.ComponentResourceManager = New System.ComponentModel.ComponentResourceManager(GetType(FrmMeasDelete))
        Me.lbxMessungen = New System.Windows.Forms.ListBox()
        Me.butMessungenAuflisten = New System.Windows.Forms.Button()
        Me.butMessungLoeschen = New System.Windows.Forms.Button()
        Me.SuspendLayout()
        '
        'lbxMessungen
        '
        Me.lbxMessungen.Anchor = CType(((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Bottom) _
            Or System.Windows.Forms.AnchorStyles.Left) _
            Or System.Windows.Forms.AnchorStyles.Right, System.Windows.Forms.AnchorStyles)
        Me.lbxMessungen.BackColor = System.Drawing.Color.FromArgb(CType(CType(63, Byte), Integer), CType(CType(83, Byte), Integer), CType(CType(90, Byte), Integer))
        Me.lbxMessungen.ForeColor = System.Drawing.Color.White
        Me.lbxMessungen.FormattingEnabled = True
        Me.lbxMessungen.ItemHeight = 16
        Me.lbxMessungen.Location = New System.Drawing.Point(16, 53)
        Me.lbxMessungen.Margin = New System.Windows.Forms.Padding(4)
        Me.lbxMessungen.Name = "lbxMessungen"
        Me.lbxMessungen.SelectionMode = System.Windows.Forms.SelectionMode.MultiSimple
        Me.lbxMessungen.Size = New System.Drawing.Size(345, 100)
        Me.lbxMessungen.TabIndex = 52
        '
        'butMessungenAuflisten
        '
        Me.butMessungenAuflisten.Anchor = CType(((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Left) _
            Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.butMessungenAuflisten.FlatAppearance.BorderColor = System.Drawing.Color.FromArgb(CType(CType(98, Byte), Integer), CType(CType(156, Byte), Integer), CType(CType(86, Byte), Integer))
        Me.butMessungenAuflisten.FlatStyle = System.Windows.Forms.FlatStyle.Flat
        Me.butMessungenAuflisten.Font = New System.Drawing.Font("Microsoft Sans Serif", 9.75!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.butMessungenAuflisten.ForeColor = System.Drawing.Color.White
        Me.butMessungenAuflisten.ImageAlign = System.Drawing.ContentAlignment.MiddleLeft
        Me.butMessungenAuflisten.Location = New System.Drawing.Point(16, 15)
        Me.butMessungenAuflisten.Margin = New System.Windows.Forms.Padding(4)
        Me.butMessungenAuflisten.Name = "butMessungenAuflisten"
        Me.butMessungenAuflisten.Size = New System.Drawing.Size(347, 31)
        Me.butMessungenAuflisten.TabIndex = 102
        Me.butMessungenAuflisten.Text = "List 3DCS measurements"
        Me.butMessungenAuflisten.UseVisualStyleBackColor = True
        '
        'butMessungLoeschen
        '
        Me.butMessungLoeschen.Anchor = CType(((System.Windows.Forms.AnchorStyles.Bottom Or System.Windows.Forms.AnchorStyles.Left) _
            Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.butMessungLoeschen.Enabled = False
        Me.butMessungLoeschen.FlatAppearance.BorderColor = System.Drawing.Color.FromArgb(CType(CType(237, Byte), Integer), CType(CType(64, Byte), Integer), CType(CType(74, Byte), Integer))
        Me.butMessungLoeschen.FlatStyle = System.Windows.Forms.FlatStyle.Flat
        Me.butMessungLoeschen.Font = New System.Drawing.Font("Microsoft Sans Serif", 9.75!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.butMessungLoeschen.ForeColor = System.Drawing.Color.White
        Me.butMessungLoeschen.ImageAlign = System.Drawing.ContentAlignment.MiddleLeft
        Me.butMessungLoeschen.Location = New System.Drawing.Point(16, 162)
        Me.butMessungLoeschen.Margin = New System.Windows.Forms.Padding(4)
        Me.butMessungLoeschen.Name = "butMessungLoeschen"
        Me.butMessungLoeschen.Size = New System.Drawing.Size(347, 31)
        Me.butMessungLoeschen.TabIndex = 103
        Me.butMessungLoeschen.Text = "Delete 3DCS measurement"
        Me.butMessungLoeschen.UseVisualStyleBackColor = True
        '
        'FrmMeasDelete
        '
        Me.AutoScaleDimensions = New System.Drawing.SizeF(8.0!, 16.0!)
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.BackColor = System.Drawing.Color.FromArgb(CType(CType(19, Byte), Integer), CType(CType(46, Byte), Integer), CType(CType(53, Byte), Integer))
        Me.ClientSize = New System.Drawing.Size(379, 208)
        Me.Controls.Add(Me.butMessungLoeschen)
        Me.Controls.Add(Me.butMessungenAuflisten)
        Me.Controls.Add(Me.lbxMessungen)
        Me.Font = New System.Drawing.Font("Microsoft Sans Serif", 9.75!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Icon = CType(resources.GetObject("$this.Icon"), System.Drawing.Icon)
        Me.Margin = New System.Windows.Forms.Padding(4)
        Me.MinimumSize = New System.Drawing.Size(368, 187)
        Me.Name = "FrmMeasDelete"
        Me.Text = "Delete Measurement"
        Me.ResumeLayout(False)

    End Sub

    Friend WithEvents lbxMessungen As ListBox
    Friend WithEvents butMessungenAuflisten As Button
    Friend WithEvents butMessungLoeschen As Button
End Class
