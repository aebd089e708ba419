<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class Tool_Make_Box_Creneled
    Inherits System.Windows.Forms.Form

    'Form remplace la méthode Dispose pour nettoyer la liste des composants.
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

    'Requise par le Concepteur Windows Form
    Private components As System.ComponentModel.IContainer

    'REMARQUE : la procédure suivante est requise par le Concepteur Windows Form
    'Elle peut être modifiée à l'aide du Concepteur Windows Form.  
    'Ne la modifiez pas à l'aide de l'éditeur de code.
    <System.Diagnostics.DebuggerStepThrough()> _
    Private Sub InitializeComponent()
        Me.Button_Valid = New System.Windows.Forms.Button()
        Me.Button_Fermer = New System.Windows.Forms.Button()
        Me.NumericUpDown_Largeur = New System.Windows.Forms.NumericUpDown()
        Me.NumericUpDown_Epaisseur = New System.Windows.Forms.NumericUpDown()
        Me.NumericUpDown_Profondeur = New System.Windows.Forms.NumericUpDown()
        Me.NumericUpDown_Hauteur = New System.Windows.Forms.NumericUpDown()
        Me.L_Largeur = New System.Windows.Forms.Label()
        Me.Label3 = New System.Windows.Forms.Label()
        Me.Label4 = New System.Windows.Forms.Label()
        Me.Label5 = New System.Windows.Forms.Label()
        Me.Label1 = New System.Windows.Forms.Label()
        Me.Label2 = New System.Windows.Forms.Label()
        Me.Label7 = New System.Windows.Forms.Label()
        Me.NumericUpDown_Space = New System.Windows.Forms.NumericUpDown()
        Me.ComboBox_Type_Boite = New System.Windows.Forms.ComboBox()
        Me.ComboBox_Dimension = New System.Windows.Forms.ComboBox()
        Me.CheckBox_Auto = New System.Windows.Forms.CheckBox()
        Me.Label_Option = New System.Windows.Forms.Label()
        Me.ComboBox_Option = New System.Windows.Forms.ComboBox()
        Me.CheckBox_Comment = New System.Windows.Forms.CheckBox()
        Me.NumericUpDown_Jeu_Tenon = New System.Windows.Forms.NumericUpDown()
        Me.Label9 = New System.Windows.Forms.Label()
        Me.NumericUpDown_L_Tenon = New System.Windows.Forms.NumericUpDown()
        Me.Label6 = New System.Windows.Forms.Label()
        Me.Label8 = New System.Windows.Forms.Label()
        Me.NumericUpDown_S_Tenon = New System.Windows.Forms.NumericUpDown()
        Me.CheckBox_Aff_Mod = New System.Windows.Forms.CheckBox()
        Me.Label10 = New System.Windows.Forms.Label()
        Me.NumericUpDown_fontsize = New System.Windows.Forms.NumericUpDown()
        Me.Label11 = New System.Windows.Forms.Label()
        Me.Label_version = New System.Windows.Forms.Label()
        CType(Me.NumericUpDown_Largeur, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.NumericUpDown_Epaisseur, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.NumericUpDown_Profondeur, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.NumericUpDown_Hauteur, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.NumericUpDown_Space, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.NumericUpDown_Jeu_Tenon, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.NumericUpDown_L_Tenon, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.NumericUpDown_S_Tenon, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.NumericUpDown_fontsize, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.SuspendLayout()
        '
        'Button_Valid
        '
        Me.Button_Valid.Location = New System.Drawing.Point(166, 357)
        Me.Button_Valid.Name = "Button_Valid"
        Me.Button_Valid.Size = New System.Drawing.Size(118, 23)
        Me.Button_Valid.TabIndex = 0
        Me.Button_Valid.TabStop = False
        Me.Button_Valid.Tag = "t"
        Me.Button_Valid.Text = "Generate"
        Me.Button_Valid.UseVisualStyleBackColor = True
        '
        'Button_Fermer
        '
        Me.Button_Fermer.Location = New System.Drawing.Point(16, 357)
        Me.Button_Fermer.Name = "Button_Fermer"
        Me.Button_Fermer.Size = New System.Drawing.Size(75, 23)
        Me.Button_Fermer.TabIndex = 0
        Me.Button_Fermer.TabStop = False
        Me.Button_Fermer.Tag = "t"
        Me.Button_Fermer.Text = "Close"
        Me.Button_Fermer.UseVisualStyleBackColor = True
        '
        'NumericUpDown_Largeur
        '
        Me.NumericUpDown_Largeur.DecimalPlaces = 2
        Me.NumericUpDown_Largeur.Location = New System.Drawing.Point(159, 5)
        Me.NumericUpDown_Largeur.Maximum = New Decimal(New Integer() {2000, 0, 0, 0})
        Me.NumericUpDown_Largeur.Name = "NumericUpDown_Largeur"
        Me.NumericUpDown_Largeur.Size = New System.Drawing.Size(120, 20)
        Me.NumericUpDown_Largeur.TabIndex = 1
        Me.NumericUpDown_Largeur.Value = New Decimal(New Integer() {200, 0, 0, 0})
        '
        'NumericUpDown_Epaisseur
        '
        Me.NumericUpDown_Epaisseur.DecimalPlaces = 2
        Me.NumericUpDown_Epaisseur.Location = New System.Drawing.Point(159, 83)
        Me.NumericUpDown_Epaisseur.Maximum = New Decimal(New Integer() {2000, 0, 0, 0})
        Me.NumericUpDown_Epaisseur.Name = "NumericUpDown_Epaisseur"
        Me.NumericUpDown_Epaisseur.Size = New System.Drawing.Size(120, 20)
        Me.NumericUpDown_Epaisseur.TabIndex = 4
        Me.NumericUpDown_Epaisseur.Value = New Decimal(New Integer() {5, 0, 0, 0})
        '
        'NumericUpDown_Profondeur
        '
        Me.NumericUpDown_Profondeur.AccessibleName = ""
        Me.NumericUpDown_Profondeur.DecimalPlaces = 2
        Me.NumericUpDown_Profondeur.Location = New System.Drawing.Point(159, 57)
        Me.NumericUpDown_Profondeur.Maximum = New Decimal(New Integer() {2000, 0, 0, 0})
        Me.NumericUpDown_Profondeur.Name = "NumericUpDown_Profondeur"
        Me.NumericUpDown_Profondeur.Size = New System.Drawing.Size(120, 20)
        Me.NumericUpDown_Profondeur.TabIndex = 3
        Me.NumericUpDown_Profondeur.Value = New Decimal(New Integer() {100, 0, 0, 0})
        '
        'NumericUpDown_Hauteur
        '
        Me.NumericUpDown_Hauteur.DecimalPlaces = 2
        Me.NumericUpDown_Hauteur.Location = New System.Drawing.Point(159, 31)
        Me.NumericUpDown_Hauteur.Maximum = New Decimal(New Integer() {2000, 0, 0, 0})
        Me.NumericUpDown_Hauteur.Name = "NumericUpDown_Hauteur"
        Me.NumericUpDown_Hauteur.Size = New System.Drawing.Size(120, 20)
        Me.NumericUpDown_Hauteur.TabIndex = 2
        Me.NumericUpDown_Hauteur.Value = New Decimal(New Integer() {50, 0, 0, 0})
        '
        'L_Largeur
        '
        Me.L_Largeur.Location = New System.Drawing.Point(9, 7)
        Me.L_Largeur.Name = "L_Largeur"
        Me.L_Largeur.Size = New System.Drawing.Size(135, 13)
        Me.L_Largeur.TabIndex = 0
        Me.L_Largeur.Tag = "t"
        Me.L_Largeur.Text = "Width"
        Me.L_Largeur.TextAlign = System.Drawing.ContentAlignment.MiddleRight
        '
        'Label3
        '
        Me.Label3.Location = New System.Drawing.Point(9, 33)
        Me.Label3.Name = "Label3"
        Me.Label3.Size = New System.Drawing.Size(135, 13)
        Me.Label3.TabIndex = 0
        Me.Label3.Tag = "t"
        Me.Label3.Text = "Height"
        Me.Label3.TextAlign = System.Drawing.ContentAlignment.MiddleRight
        '
        'Label4
        '
        Me.Label4.Location = New System.Drawing.Point(9, 59)
        Me.Label4.Name = "Label4"
        Me.Label4.Size = New System.Drawing.Size(135, 13)
        Me.Label4.TabIndex = 0
        Me.Label4.Tag = "t"
        Me.Label4.Text = "Depth"
        Me.Label4.TextAlign = System.Drawing.ContentAlignment.MiddleRight
        '
        'Label5
        '
        Me.Label5.Location = New System.Drawing.Point(9, 85)
        Me.Label5.Name = "Label5"
        Me.Label5.Size = New System.Drawing.Size(135, 13)
        Me.Label5.TabIndex = 0
        Me.Label5.Tag = "t"
        Me.Label5.Text = "Thickness"
        Me.Label5.TextAlign = System.Drawing.ContentAlignment.MiddleRight
        '
        'Label1
        '
        Me.Label1.Location = New System.Drawing.Point(9, 223)
        Me.Label1.Name = "Label1"
        Me.Label1.Size = New System.Drawing.Size(135, 13)
        Me.Label1.TabIndex = 0
        Me.Label1.Tag = "t"
        Me.Label1.Text = "Box type"
        Me.Label1.TextAlign = System.Drawing.ContentAlignment.MiddleRight
        '
        'Label2
        '
        Me.Label2.Location = New System.Drawing.Point(9, 196)
        Me.Label2.Name = "Label2"
        Me.Label2.Size = New System.Drawing.Size(135, 13)
        Me.Label2.TabIndex = 0
        Me.Label2.Tag = "t"
        Me.Label2.Text = "Box size"
        Me.Label2.TextAlign = System.Drawing.ContentAlignment.MiddleRight
        '
        'Label7
        '
        Me.Label7.AutoSize = True
        Me.Label7.Location = New System.Drawing.Point(-40, 432)
        Me.Label7.Name = "Label7"
        Me.Label7.Size = New System.Drawing.Size(57, 13)
        Me.Label7.TabIndex = 0
        Me.Label7.Tag = "t"
        Me.Label7.Text = "Show mod"
        '
        'NumericUpDown_Space
        '
        Me.NumericUpDown_Space.Location = New System.Drawing.Point(159, 277)
        Me.NumericUpDown_Space.Maximum = New Decimal(New Integer() {2000, 0, 0, 0})
        Me.NumericUpDown_Space.Name = "NumericUpDown_Space"
        Me.NumericUpDown_Space.Size = New System.Drawing.Size(120, 20)
        Me.NumericUpDown_Space.TabIndex = 11
        Me.NumericUpDown_Space.Value = New Decimal(New Integer() {15, 0, 0, 0})
        '
        'ComboBox_Type_Boite
        '
        Me.ComboBox_Type_Boite.DisplayMember = "0 1 2"
        Me.ComboBox_Type_Boite.FormattingEnabled = True
        Me.ComboBox_Type_Boite.Items.AddRange(New Object() {"Closed", "Opened", "Frame", "Sliding cover"})
        Me.ComboBox_Type_Boite.Location = New System.Drawing.Point(159, 223)
        Me.ComboBox_Type_Boite.Name = "ComboBox_Type_Boite"
        Me.ComboBox_Type_Boite.Size = New System.Drawing.Size(121, 21)
        Me.ComboBox_Type_Boite.TabIndex = 9
        Me.ComboBox_Type_Boite.Tag = "t"
        Me.ComboBox_Type_Boite.Text = "Closed"
        Me.ComboBox_Type_Boite.ValueMember = "0,1,2,3"
        '
        'ComboBox_Dimension
        '
        Me.ComboBox_Dimension.DisplayMember = "0 1 2"
        Me.ComboBox_Dimension.FormattingEnabled = True
        Me.ComboBox_Dimension.Items.AddRange(New Object() {"Outside", "Inside"})
        Me.ComboBox_Dimension.Location = New System.Drawing.Point(159, 193)
        Me.ComboBox_Dimension.Name = "ComboBox_Dimension"
        Me.ComboBox_Dimension.Size = New System.Drawing.Size(121, 21)
        Me.ComboBox_Dimension.TabIndex = 8
        Me.ComboBox_Dimension.Tag = "t"
        Me.ComboBox_Dimension.Text = "Outside"
        Me.ComboBox_Dimension.ValueMember = "0,1"
        '
        'CheckBox_Auto
        '
        Me.CheckBox_Auto.CheckAlign = System.Drawing.ContentAlignment.MiddleRight
        Me.CheckBox_Auto.ImageAlign = System.Drawing.ContentAlignment.MiddleRight
        Me.CheckBox_Auto.Location = New System.Drawing.Point(12, 334)
        Me.CheckBox_Auto.Name = "CheckBox_Auto"
        Me.CheckBox_Auto.Size = New System.Drawing.Size(115, 17)
        Me.CheckBox_Auto.TabIndex = 0
        Me.CheckBox_Auto.TabStop = False
        Me.CheckBox_Auto.Tag = "t"
        Me.CheckBox_Auto.Text = "Automatic"
        Me.CheckBox_Auto.TextAlign = System.Drawing.ContentAlignment.MiddleRight
        Me.CheckBox_Auto.UseVisualStyleBackColor = True
        '
        'Label_Option
        '
        Me.Label_Option.Location = New System.Drawing.Point(9, 253)
        Me.Label_Option.Name = "Label_Option"
        Me.Label_Option.Size = New System.Drawing.Size(135, 13)
        Me.Label_Option.TabIndex = 0
        Me.Label_Option.Tag = "t"
        Me.Label_Option.Text = "Options"
        Me.Label_Option.TextAlign = System.Drawing.ContentAlignment.MiddleRight
        Me.Label_Option.Visible = False
        '
        'ComboBox_Option
        '
        Me.ComboBox_Option.DisplayMember = "0 1 2"
        Me.ComboBox_Option.FormattingEnabled = True
        Me.ComboBox_Option.Location = New System.Drawing.Point(159, 250)
        Me.ComboBox_Option.Name = "ComboBox_Option"
        Me.ComboBox_Option.Size = New System.Drawing.Size(121, 21)
        Me.ComboBox_Option.TabIndex = 10
        Me.ComboBox_Option.Tag = "t"
        Me.ComboBox_Option.ValueMember = "0"
        Me.ComboBox_Option.Visible = False
        '
        'CheckBox_Comment
        '
        Me.CheckBox_Comment.CheckAlign = System.Drawing.ContentAlignment.MiddleRight
        Me.CheckBox_Comment.ImageAlign = System.Drawing.ContentAlignment.MiddleRight
        Me.CheckBox_Comment.Location = New System.Drawing.Point(11, 311)
        Me.CheckBox_Comment.Name = "CheckBox_Comment"
        Me.CheckBox_Comment.Size = New System.Drawing.Size(116, 17)
        Me.CheckBox_Comment.TabIndex = 0
        Me.CheckBox_Comment.TabStop = False
        Me.CheckBox_Comment.Tag = "t"
        Me.CheckBox_Comment.Text = "Comments"
        Me.CheckBox_Comment.TextAlign = System.Drawing.ContentAlignment.MiddleRight
        Me.CheckBox_Comment.UseVisualStyleBackColor = True
        '
        'NumericUpDown_Jeu_Tenon
        '
        Me.NumericUpDown_Jeu_Tenon.DecimalPlaces = 2
        Me.NumericUpDown_Jeu_Tenon.Location = New System.Drawing.Point(159, 164)
        Me.NumericUpDown_Jeu_Tenon.Minimum = New Decimal(New Integer() {100, 0, 0, -2147483648})
        Me.NumericUpDown_Jeu_Tenon.Name = "NumericUpDown_Jeu_Tenon"
        Me.NumericUpDown_Jeu_Tenon.Size = New System.Drawing.Size(120, 20)
        Me.NumericUpDown_Jeu_Tenon.TabIndex = 7
        '
        'Label9
        '
        Me.Label9.Location = New System.Drawing.Point(9, 166)
        Me.Label9.Name = "Label9"
        Me.Label9.Size = New System.Drawing.Size(135, 13)
        Me.Label9.TabIndex = 0
        Me.Label9.Tag = "t"
        Me.Label9.Text = "Assembly clearance"
        Me.Label9.TextAlign = System.Drawing.ContentAlignment.MiddleRight
        '
        'NumericUpDown_L_Tenon
        '
        Me.NumericUpDown_L_Tenon.DecimalPlaces = 2
        Me.NumericUpDown_L_Tenon.Location = New System.Drawing.Point(159, 109)
        Me.NumericUpDown_L_Tenon.Maximum = New Decimal(New Integer() {2000, 0, 0, 0})
        Me.NumericUpDown_L_Tenon.Name = "NumericUpDown_L_Tenon"
        Me.NumericUpDown_L_Tenon.Size = New System.Drawing.Size(120, 20)
        Me.NumericUpDown_L_Tenon.TabIndex = 5
        Me.NumericUpDown_L_Tenon.Value = New Decimal(New Integer() {10, 0, 0, 0})
        '
        'Label6
        '
        Me.Label6.Location = New System.Drawing.Point(9, 111)
        Me.Label6.Name = "Label6"
        Me.Label6.Size = New System.Drawing.Size(135, 13)
        Me.Label6.TabIndex = 0
        Me.Label6.Tag = "t"
        Me.Label6.Text = "Finger width"
        Me.Label6.TextAlign = System.Drawing.ContentAlignment.MiddleRight
        '
        'Label8
        '
        Me.Label8.Location = New System.Drawing.Point(9, 137)
        Me.Label8.Name = "Label8"
        Me.Label8.Size = New System.Drawing.Size(135, 13)
        Me.Label8.TabIndex = 0
        Me.Label8.Tag = "t"
        Me.Label8.Text = "Finger extra length"
        Me.Label8.TextAlign = System.Drawing.ContentAlignment.MiddleRight
        '
        'NumericUpDown_S_Tenon
        '
        Me.NumericUpDown_S_Tenon.DecimalPlaces = 2
        Me.NumericUpDown_S_Tenon.Location = New System.Drawing.Point(159, 135)
        Me.NumericUpDown_S_Tenon.Maximum = New Decimal(New Integer() {2000, 0, 0, 0})
        Me.NumericUpDown_S_Tenon.Name = "NumericUpDown_S_Tenon"
        Me.NumericUpDown_S_Tenon.Size = New System.Drawing.Size(120, 20)
        Me.NumericUpDown_S_Tenon.TabIndex = 6
        '
        'CheckBox_Aff_Mod
        '
        Me.CheckBox_Aff_Mod.CheckAlign = System.Drawing.ContentAlignment.MiddleRight
        Me.CheckBox_Aff_Mod.ImageAlign = System.Drawing.ContentAlignment.MiddleRight
        Me.CheckBox_Aff_Mod.Location = New System.Drawing.Point(136, 334)
        Me.CheckBox_Aff_Mod.Name = "CheckBox_Aff_Mod"
        Me.CheckBox_Aff_Mod.Size = New System.Drawing.Size(148, 17)
        Me.CheckBox_Aff_Mod.TabIndex = 12
        Me.CheckBox_Aff_Mod.TabStop = False
        Me.CheckBox_Aff_Mod.Tag = "t"
        Me.CheckBox_Aff_Mod.Text = "Show unmodified"
        Me.CheckBox_Aff_Mod.TextAlign = System.Drawing.ContentAlignment.MiddleRight
        Me.CheckBox_Aff_Mod.UseVisualStyleBackColor = True
        '
        'Label10
        '
        Me.Label10.Location = New System.Drawing.Point(9, 279)
        Me.Label10.Name = "Label10"
        Me.Label10.Size = New System.Drawing.Size(135, 13)
        Me.Label10.TabIndex = 13
        Me.Label10.Tag = "t"
        Me.Label10.Text = "Space between parts"
        Me.Label10.TextAlign = System.Drawing.ContentAlignment.MiddleRight
        '
        'NumericUpDown_fontsize
        '
        Me.NumericUpDown_fontsize.DecimalPlaces = 2
        Me.NumericUpDown_fontsize.Increment = New Decimal(New Integer() {1, 0, 0, 65536})
        Me.NumericUpDown_fontsize.Location = New System.Drawing.Point(238, 310)
        Me.NumericUpDown_fontsize.Maximum = New Decimal(New Integer() {50, 0, 0, 0})
        Me.NumericUpDown_fontsize.Minimum = New Decimal(New Integer() {1, 0, 0, 65536})
        Me.NumericUpDown_fontsize.Name = "NumericUpDown_fontsize"
        Me.NumericUpDown_fontsize.Size = New System.Drawing.Size(46, 20)
        Me.NumericUpDown_fontsize.TabIndex = 14
        Me.NumericUpDown_fontsize.Value = New Decimal(New Integer() {5, 0, 0, 0})
        '
        'Label11
        '
        Me.Label11.ImageAlign = System.Drawing.ContentAlignment.MiddleRight
        Me.Label11.Location = New System.Drawing.Point(133, 312)
        Me.Label11.Name = "Label11"
        Me.Label11.Size = New System.Drawing.Size(99, 16)
        Me.Label11.TabIndex = 15
        Me.Label11.Tag = "t"
        Me.Label11.Text = "Font size"
        Me.Label11.TextAlign = System.Drawing.ContentAlignment.MiddleRight
        '
        'Label_version
        '
        Me.Label_version.Font = New System.Drawing.Font("Microsoft Sans Serif", 6.75!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Label_version.Location = New System.Drawing.Point(20, 388)
        Me.Label_version.Name = "Label_version"
        Me.Label_version.Size = New System.Drawing.Size(140, 12)
        Me.Label_version.TabIndex = 16
        Me.Label_version.Text = "Version"
        '
        'Tool_Make_Box_Creneled
        '
        Me.AcceptButton = Me.Button_Valid
        Me.AutoScaleDimensions = New System.Drawing.SizeF(6.0!, 13.0!)
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.ClientSize = New System.Drawing.Size(296, 404)
        Me.Controls.Add(Me.Label_version)
        Me.Controls.Add(Me.Label11)
        Me.Controls.Add(Me.NumericUpDown_fontsize)
        Me.Controls.Add(Me.Label10)
        Me.Controls.Add(Me.CheckBox_Aff_Mod)
        Me.Controls.Add(Me.NumericUpDown_Jeu_Tenon)
        Me.Controls.Add(Me.Label9)
        Me.Controls.Add(Me.NumericUpDown_S_Tenon)
        Me.Controls.Add(Me.Label8)
        Me.Controls.Add(Me.CheckBox_Comment)
        Me.Controls.Add(Me.ComboBox_Option)
        Me.Controls.Add(Me.Label_Option)
        Me.Controls.Add(Me.CheckBox_Auto)
        Me.Controls.Add(Me.ComboBox_Dimension)
        Me.Controls.Add(Me.ComboBox_Type_Boite)
        Me.Controls.Add(Me.NumericUpDown_Space)
        Me.Controls.Add(Me.Label7)
        Me.Controls.Add(Me.Label2)
        Me.Controls.Add(Me.Label1)
        Me.Controls.Add(Me.Label6)
        Me.Controls.Add(Me.Label5)
        Me.Controls.Add(Me.Label4)
        Me.Controls.Add(Me.Label3)
        Me.Controls.Add(Me.L_Largeur)
        Me.Controls.Add(Me.NumericUpDown_L_Tenon)
        Me.Controls.Add(Me.NumericUpDown_Hauteur)
        Me.Controls.Add(Me.NumericUpDown_Profondeur)
        Me.Controls.Add(Me.NumericUpDown_Epaisseur)
        Me.Controls.Add(Me.NumericUpDown_Largeur)
        Me.Controls.Add(Me.Button_Fermer)
        Me.Controls.Add(Me.Button_Valid)
        Me.HelpButton = True
        Me.Name = "Tool_Make_Box_Creneled"
        Me.Tag = "t"
        Me.Text = "Box Auto Plugin"
        CType(Me.NumericUpDown_Largeur, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.NumericUpDown_Epaisseur, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.NumericUpDown_Profondeur, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.NumericUpDown_Hauteur, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.NumericUpDown_Space, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.NumericUpDown_Jeu_Tenon, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.NumericUpDown_L_Tenon, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.NumericUpDown_S_Tenon, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.NumericUpDown_fontsize, System.ComponentModel.ISupportInitialize).EndInit()
        Me.ResumeLayout(False)
        Me.PerformLayout()

    End Sub
    Friend WithEvents Button_Valid As System.Windows.Forms.Button
    Friend WithEvents Button_Fermer As System.Windows.Forms.Button
    Friend WithEvents NumericUpDown_Largeur As System.Windows.Forms.NumericUpDown
    Friend WithEvents NumericUpDown_Epaisseur As System.Windows.Forms.NumericUpDown
    Friend WithEvents NumericUpDown_Profondeur As System.Windows.Forms.NumericUpDown
    Friend WithEvents NumericUpDown_Hauteur As System.Windows.Forms.NumericUpDown
    Friend WithEvents L_Largeur As System.Windows.Forms.Label
    Friend WithEvents Label3 As System.Windows.Forms.Label
    Friend WithEvents Label4 As System.Windows.Forms.Label
    Friend WithEvents Label5 As System.Windows.Forms.Label
    Friend WithEvents Label1 As System.Windows.Forms.Label
    Friend WithEvents Label2 As System.Windows.Forms.Label
    Friend WithEvents Label7 As System.Windows.Forms.Label
    Friend WithEvents NumericUpDown_Space As System.Windows.Forms.NumericUpDown
    Friend WithEvents ComboBox_Type_Boite As System.Windows.Forms.ComboBox
    Friend WithEvents ComboBox_Dimension As System.Windows.Forms.ComboBox
    Friend WithEvents CheckBox_Auto As System.Windows.Forms.CheckBox
    Friend WithEvents Label_Option As System.Windows.Forms.Label
    Friend WithEvents ComboBox_Option As System.Windows.Forms.ComboBox
    Friend WithEvents CheckBox_Comment As System.Windows.Forms.CheckBox
    Friend WithEvents NumericUpDown_Jeu_Tenon As System.Windows.Forms.NumericUpDown
    Friend WithEvents Label9 As System.Windows.Forms.Label
    Friend WithEvents NumericUpDown_L_Tenon As System.Windows.Forms.NumericUpDown
    Friend WithEvents Label6 As System.Windows.Forms.Label
    Friend WithEvents Label8 As System.Windows.Forms.Label
    Friend WithEvents NumericUpDown_S_Tenon As System.Windows.Forms.NumericUpDown
    Friend WithEvents CheckBox_Aff_Mod As System.Windows.Forms.CheckBox
    Friend WithEvents Label10 As System.Windows.Forms.Label
    Friend WithEvents NumericUpDown_fontsize As System.Windows.Forms.NumericUpDown
    Friend WithEvents Label11 As System.Windows.Forms.Label
    Friend WithEvents Label_version As System.Windows.Forms.Label

End Class
