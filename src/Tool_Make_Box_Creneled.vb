' Collects the box's dimensions, tenon sizes, box type and display options and passes them to
' MyPlugin.Box_Auto. That call is reached in two ways. The Valid button calls it directly. Every
' input's change handler goes through Action, which calls it only while the auto checkbox is
' ticked, so in auto mode each edit regenerates at once. Both calls pass the same fourteen
' arguments in the same order, so a change to Box_Auto's parameters must be made in both places,
' and the numeric values and window position are stored on close and read back on load.
Imports CamBam.CAD
Imports CamBam.Geom
Imports CamBam.Util.TextTranslation



Public Class Tool_Make_Box_Creneled

#Region "Class"

#Region "Variables"


    Private P_Hauteur
#End Region

#Region "New"

    ''' <summary>
    ''' The controls exist only after InitializeComponent has run, so Translate must come after it
    ''' to reach their texts.
    ''' </summary>
    Public Sub New()
        Me.InitializeComponent()
        Translate(Me)
    End Sub
#End Region

#Region "Methods"

    ''' <summary>
    ''' Every change handler calls this one gate, and it does nothing unless auto mode is on;
    ''' ComboBox_Option.SelectedIndex is passed as it stands, so it is -1 whenever the list has no
    ''' selection.
    ''' </summary>
    Private Sub Action()
        If CheckBox_Auto.Checked Then
            MyPlugin.Box_Auto(NumericUpDown_Hauteur.Value, NumericUpDown_Largeur.Value, NumericUpDown_Profondeur.Value, NumericUpDown_Epaisseur.Value, NumericUpDown_L_Tenon.Value, NumericUpDown_S_Tenon.Value, NumericUpDown_Jeu_Tenon.Value, ComboBox_Type_Boite.SelectedIndex, ComboBox_Dimension.SelectedIndex, NumericUpDown_Space.Value, ComboBox_Option.SelectedIndex, CheckBox_Comment.Checked, CheckBox_Aff_Mod.Checked, NumericUpDown_fontsize.Value)
        End If
    End Sub

#End Region

#End Region

    ''' <summary>
    ''' ActiveForm is the application's currently active form, which is this dialog when its own
    ''' button is clicked; closing it raises FormClosed below, which saves the settings.
    ''' </summary>
    Private Sub Button_Fermer_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Button_Fermer.Click
        ActiveForm.Close()
    End Sub

    ''' <summary>
    ''' Calls Box_Auto whatever the state of the auto checkbox, so this is the only way to generate
    ''' while auto mode is off.
    ''' </summary>
    Private Sub Button_Valid_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Button_Valid.Click
            MyPlugin.Box_Auto(NumericUpDown_Hauteur.Value, NumericUpDown_Largeur.Value, NumericUpDown_Profondeur.Value, NumericUpDown_Epaisseur.Value, NumericUpDown_L_Tenon.Value, NumericUpDown_S_Tenon.Value, NumericUpDown_Jeu_Tenon.Value, ComboBox_Type_Boite.SelectedIndex, ComboBox_Dimension.SelectedIndex, NumericUpDown_Space.Value, ComboBox_Option.SelectedIndex, CheckBox_Comment.Checked, CheckBox_Aff_Mod.Checked, NumericUpDown_fontsize.Value)
    End Sub

    Private Sub CheckBox_Auto_CheckedChanged(sender As Object, e As EventArgs) Handles CheckBox_Auto.CheckedChanged

        ' The button is disabled in auto mode because edits already regenerate; the Action call
        ' below draws at once when auto is switched on and does nothing when it is switched off.
        If CheckBox_Auto.Checked Then
            Button_Valid.Enabled = False
        Else
            Button_Valid.Enabled = True
        End If

        Action()
    End Sub

    Private Sub CheckBox_Comment_CheckedChanged(sender As Object, e As EventArgs) Handles CheckBox_Comment.CheckedChanged
        Action()
    End Sub

    Private Sub CheckBox_Aff_Mod_CheckedChanged(sender As Object, e As EventArgs) Handles CheckBox_Aff_Mod.CheckedChanged
        Action()
    End Sub

    Private Sub NumericUpDown_Epaisseur_ValueChanged(sender As Object, e As EventArgs) Handles NumericUpDown_Epaisseur.ValueChanged
        Action()
    End Sub

    Private Sub NumericUpDown_Largeur_ValueChanged(sender As Object, e As EventArgs) Handles NumericUpDown_Largeur.ValueChanged
        Action()
    End Sub

    Private Sub NumericUpDown_Hauteur_ValueChanged(sender As Object, e As EventArgs) Handles NumericUpDown_Hauteur.ValueChanged
        Action()
    End Sub

    Private Sub NumericUpDown_Profondeur_ValueChanged(sender As Object, e As EventArgs) Handles NumericUpDown_Profondeur.ValueChanged
        Action()
    End Sub

    Private Sub NumericUpDown_L_Tenon_ValueChanged(sender As Object, e As EventArgs) Handles NumericUpDown_L_Tenon.ValueChanged
        Action()
    End Sub

    Private Sub NumericUpDown_S_Tenon_ValueChanged(sender As Object, e As EventArgs) Handles NumericUpDown_S_Tenon.ValueChanged
        Action()
    End Sub

    Private Sub NumericUpDown_Jeu_Tenon_ValueChanged(sender As Object, e As EventArgs) Handles NumericUpDown_Jeu_Tenon.ValueChanged
        Action()
    End Sub

    Private Sub ComboBox_Dimension_SelectedIndexChanged(sender As Object, e As EventArgs) Handles ComboBox_Dimension.SelectedIndexChanged
        Action()
    End Sub

    ''' <summary>
    ''' The option list is rebuilt for each box type, and setting its text once the items are in
    ''' selects the first one. Type 0 hides the list, but its last index is still sent.
    ''' </summary>
    Private Sub ComboBox_Type_Boite_SelectedIndexChanged(sender As Object, e As EventArgs) Handles ComboBox_Type_Boite.SelectedIndexChanged
        If ComboBox_Type_Boite.SelectedIndex = 0 Then
            ComboBox_Option.Visible = False
            Label_Option.Visible = False
        Else
            If ComboBox_Type_Boite.SelectedIndex = 1 Then
                ComboBox_Option.Items.Clear()
                ComboBox_Option.Items.Add(Translate("Classic front"))
                ComboBox_Option.Items.Add(Translate("Reduced front"))
                ' Setting Text to an item's text selects that item, which raises
                ' ComboBox_Option_SelectedIndexChanged and so runs Action before the call at the
                ' end of this handler; in auto mode Box_Auto therefore runs once from here and
                ' again at the end.
                ComboBox_Option.Text = Translate("Classic front")
                ComboBox_Option.Visible = True
                Label_Option.Visible = True
            End If

            If ComboBox_Type_Boite.SelectedIndex = 2 Then
                ComboBox_Option.Items.Clear()
                ComboBox_Option.Items.Add(Translate("Without cover"))
                ComboBox_Option.Items.Add(Translate("With cover"))
                ComboBox_Option.Items.Add(Translate("Odd"))
                ComboBox_Option.Text = Translate("Without cover")
                ComboBox_Option.Visible = True
                Label_Option.Visible = True
            End If

            If ComboBox_Type_Boite.SelectedIndex = 3 Then
                ComboBox_Option.Items.Clear()
                ComboBox_Option.Items.Add("Couvercle Simple")
                ComboBox_Option.Items.Add("Couvercle Rainuré")
                ComboBox_Option.Text = "Couvercle Simple"
                ' Type 3 fills the list but keeps it hidden, so the option index sent is 0, the
                ' first item.
                ComboBox_Option.Visible = False
                Label_Option.Visible = False
            End If
        End If
        ' This runs for every type, so in auto mode a type change always regenerates, even when
        ' the option list was left unchanged.
        Action()
    End Sub

    Private Sub ComboBox_Option_SelectedIndexChanged(sender As Object, e As EventArgs) Handles ComboBox_Option.SelectedIndexChanged
        Action()
    End Sub

    Private Sub NumericUpDown_Space_ValueChanged(sender As Object, e As EventArgs) Handles NumericUpDown_Space.ValueChanged
        Action()
    End Sub

    Private Sub NumericUpDown_fontsize_ValueChanged(sender As Object, e As EventArgs) Handles NumericUpDown_fontsize.ValueChanged
        Action()
    End Sub

    Private Sub Tool_Make_Box_Creneled_FormClosed(sender As Object, e As FormClosedEventArgs) Handles Me.FormClosed
        ' Values are written under application "CBplug_BoxAuto", section "Datas"; the load handler
        ' reads section "datas", which still matches because registry key names are not
        ' case-sensitive. Only these eleven values are kept, so the checkboxes and combo box
        ' selections start from their designer state on each opening.
        SaveSetting("CBplug_BoxAuto", "Datas", "WinXPos", Val(Me.Location.X))
        SaveSetting("CBplug_BoxAuto", "Datas", "WinYPos", Val(Me.Location.Y))
        SaveSetting("CBplug_BoxAuto", "Datas", "largeur", Val(NumericUpDown_Largeur.Value))
        SaveSetting("CBplug_BoxAuto", "Datas", "hauteur", Val(NumericUpDown_Hauteur.Value))
        SaveSetting("CBplug_BoxAuto", "Datas", "profondeur", Val(NumericUpDown_Profondeur.Value))
        SaveSetting("CBplug_BoxAuto", "Datas", "epaisseur", Val(NumericUpDown_Epaisseur.Value))
        SaveSetting("CBplug_BoxAuto", "Datas", "L_tenon", Val(NumericUpDown_L_Tenon.Value))
        SaveSetting("CBplug_BoxAuto", "Datas", "S_tenon", Val(NumericUpDown_S_Tenon.Value))
        SaveSetting("CBplug_BoxAuto", "Datas", "jeu", Val(NumericUpDown_Jeu_Tenon.Value))
        SaveSetting("CBplug_BoxAuto", "Datas", "espacement", Val(NumericUpDown_Space.Value))
        SaveSetting("CBplug_BoxAuto", "Datas", "fontsize", Val(NumericUpDown_fontsize.Value))
    End Sub

#Region "Load"
    Private Sub Tool_Make_Box_Creneled_Load(sender As Object, e As EventArgs) Handles MyBase.Load
        ' GetSetting returns the stored text, or the given default on first use (e.g. 200 for the
        ' width), and it is converted implicitly to Decimal. A stored value outside the control's
        ' Minimum–Maximum makes the assignment throw ArgumentOutOfRangeException. Each assignment
        ' raises ValueChanged and so calls Action, which generates only if auto mode is already
        ' on.
        NumericUpDown_Largeur.Value = GetSetting("CBplug_BoxAuto", "datas", "largeur", 200)
        NumericUpDown_Hauteur.Value = GetSetting("CBplug_BoxAuto", "datas", "hauteur", 50)
        NumericUpDown_Profondeur.Value = GetSetting("CBplug_BoxAuto", "datas", "profondeur", 100)
        NumericUpDown_Epaisseur.Value = GetSetting("CBplug_BoxAuto", "datas", "epaisseur", 5)
        NumericUpDown_L_Tenon.Value = GetSetting("CBplug_BoxAuto", "datas", "L_tenon", 10)
        NumericUpDown_S_Tenon.Value = GetSetting("CBplug_BoxAuto", "datas", "S_tenon", 0)
        NumericUpDown_Jeu_Tenon.Value = GetSetting("CBplug_BoxAuto", "datas", "jeu", 0)
        NumericUpDown_Space.Value = GetSetting("CBplug_BoxAuto", "datas", "espacement", 15)
        NumericUpDown_fontsize.Value = GetSetting("CBplug_BoxAuto", "datas", "fontsize", 5)


        ' Val reads the leading number of the text, so a missing entry gives the defaults 100 and
        ' 50, while stored text that does not start with a number gives 0.
        Dim Win_Xpos As Integer = Val(GetSetting("CBplug_BoxAuto", "datas", "WinXPos", "100"))
        Dim Win_Ypos As Integer = Val(GetSetting("CBplug_BoxAuto", "datas", "WinYPos", "50"))
        Me.Location = New Point(Win_Xpos, Win_Ypos)

        Dim Version_Plug As FileVersionInfo
        ' The DLL is looked up in the plugins folder under the application's directory; if it is
        ' absent, GetVersionInfo throws FileNotFoundException and Load stops before the label is
        ' set.
        Version_Plug = FileVersionInfo.GetVersionInfo(My.Application.Info.DirectoryPath & "\plugins\BoxAuto.dll")
        Label_version.Text = (Version_Plug.CompanyName & " - V " & Version_Plug.ProductVersion)

    End Sub

#End Region

End Class
