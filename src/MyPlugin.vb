' Adds a Box Auto entry to CamBam's Plugins menu that draws flat finger-jointed panels for a box,
' a frame or a box with a sliding cover into a fresh drawing. plugin_clicked opens a single tool
' window. Box_Auto takes the window's values, turns internal sizes into outside sizes, checks them
' and logs each problem, and only when no counted check fails replaces the drawing and lays the
' panels out from the origin. Each jointed panel comes from MainCrenelatedBox, which walks the
' four edges of a rectangle into one closed polyline, with OverLength_Point shifting each joint
' corner by half the clearance; MainCrenelatedBoxNorm can add a matching outline without clearance
' or extra length, and MainSoftBox draws a plain cover or top. The first call for each layer
' family must pass createlayer True, because later calls look those layers up by name. The shared
' box_drawn flag lets Box_Auto replace its own unsaved result while refusing a drawing that was
' modified before its first box.
Imports CamBam.Geom
Imports CamBam.CAD
Imports CamBam.Util
Imports CamBam.UI
Imports CamBam
Imports System
Imports System.Drawing
Imports System.IO
Imports System.Windows.Forms.Form


''' <summary>
''' All members are Shared. The fields carry the last outside sizes and the box_drawn flag between
''' the menu handler and Box_Auto.
''' </summary>
Public Class MyPlugin
    ''' <summary>
    ''' Outside height, set by Box_Auto after any internal-to-outside conversion; used as the
    ''' front's Y size and the sides' X size.
    ''' </summary>
    Private Shared haut As Double
    ''' <summary>
    ''' Outside width, set by Box_Auto; used as the X size of the front, the bottom and the cover or
    ''' top.
    ''' </summary>
    Private Shared larg As Double
    ''' <summary>
    ''' Outside depth, set by Box_Auto; used as the Y size of the sides and bottom, and together
    ''' with space it sets how far above the bottom the front is placed.
    ''' </summary>
    Private Shared prof As Double
    Private Shared epaisseur As Double
    Private Shared space As Double
    ' True once Box_Auto has replaced the drawing with its box, since the tool window opened.
    Private Shared box_drawn As Boolean
    ''' <summary>
    ''' Adds one "Box Auto" item to the Plugins menu and routes its Click event to plugin_clicked;
    ''' nothing else is prepared here, so all later work starts from that click.
    ''' </summary>
    Public Shared Sub InitPlugin(ByRef ui As CamBamUI)
        ' methode utiliser par Cambam pour creer
        Dim leplug = New ToolStripMenuItem
        leplug.Text = "Box Auto"
        ui.Menus.mnuPlugins.DropDownItems.Add(leplug)
        AddHandler leplug.Click, AddressOf plugin_clicked

    End Sub

    ''' <summary>
    ''' Opens the tool window. The click is refused when the active drawing has unsaved changes,
    ''' since Box_Auto replaces the drawing with a new file. If a window named
    ''' Tool_Make_Box_Creneled is already open the click does nothing, so at most one such window
    ''' exists at a time.
    ''' </summary>
    Public Shared Sub plugin_clicked(ByVal sender As System.Object, ByVal e As System.EventArgs)
        ' insertion du code de lanceement de la macro
        If CamBamUI.MainUI.ActiveView.CADFile.Modified = True Then
            MsgBox(TextTranslation.Translate("Current file is not saved, save it and retry"), MsgBoxStyle.OkOnly, Nothing)
            Exit Sub
        End If

        Dim f As Form
        ' The match is on the form's Name, not its type; an already open window is left as it is
        ' and is not brought to the front.
        For Each f In System.Windows.Forms.Application.OpenForms
            If f.Name = "Tool_Make_Box_Creneled" Then
                Exit Sub
            End If
        Next

        'Show toolform

        box_drawn = False
        ' With box_drawn cleared just above, the first box from this window again needs an
        ' unmodified drawing. Show is non-modal, so this handler returns while the window stays
        ' open, and AddOwnedForm keeps the window owned by CamBam's main window.
        f = New Tool_Make_Box_Creneled
        ThisApplication.TopWindow.AddOwnedForm(f)
        f.Show()

    End Sub

    ''' <summary>
    ''' Builds all panels of one box. larg_Tenon is the finger width and is passed on as StepLength,
    ''' Jeu_Tenon the assembly clearance passed as OverLength, epaisseur the thickness passed as
    ''' StepDepth, and S_Tenon the extra finger length passed as OverDepth. Going by the label
    ''' texts, type_boite 0 to 3 means closed box, open box, frame and box with sliding cover.
    ''' interieur = 1 means the three sizes are internal. Comment adds label texts and Aff is handed
    ''' to MainCrenelatedBox unchanged.
    ''' </summary>
    Public Shared Sub Box_Auto(ByVal Hauteur As Single, ByVal Largeur As Single, ByVal Profondeur As Single, ByVal epaisseur As Single, ByVal larg_Tenon As Single, ByVal S_Tenon As Single, _
    ByVal Jeu_Tenon As Single, ByVal type_boite As Single, ByVal interieur As Single, ByVal space As Single, ByVal Box_option As Single, _
    ByVal Comment As Boolean, ByVal Aff As Boolean, ByVal FontSize As Single)
        'variables entieres internes
        Dim XOffset, YOffset As Double
        ' Height used for the reduced-front checks; it equals Hauteur except for an open box with
        ' Box_option 1.
        Dim H_back As Double
        ' Number of failed checks that block drawing; the four zero-size checks below only log and
        ' are not counted here.
        Dim ErrorMsg As Short
        Dim MiniWidth2 As Double
        Dim MiniWidth1 As Double


        ' Anchor point for the parameter summary text built further down.
        Dim pt1 As New CamBam.Geom.Point3F(0, 0, 0)

        Dim mtxt1 As New CamBam.CAD.MText


        ' Clears the log first, so the messages shown afterwards come only from this run.
        ThisApplication.ClearLogMessages()

        larg = Largeur
        haut = Hauteur
        H_back = Hauteur
        prof = Profondeur

        'Calcul des dimensions selon hauteur-profond dehors
        If type_boite = 1 Then
            ' An open box with Box_option 1 has a reduced front of half height: Hauteur 80 gives
            ' H_back 40. H_back is not changed by the interieur conversion below.
            If Box_option = 1 Then
                H_back = Hauteur / 2.0
            End If
        End If
        ' Internal sizes become outside sizes by adding a thickness per wall. Width and depth
        ' always gain two thicknesses. Height gains one for an open box, which has only a bottom,
        ' two for types 0 and 3, and none for a frame. Inside 100 x 60 x 80 with thickness 5 and
        ' type 0 gives 110 x 70 x 90; with type 1 the height becomes 65.
        If interieur = 1 Then

            larg = larg + epaisseur * 2
            If type_boite <> 2 Then
                haut = haut + epaisseur
                If type_boite <> 1 Then
                    haut = haut + epaisseur
                End If
            End If
            prof = prof + epaisseur * 2
        End If

        ' Zero sizes are reported with a beep and a log line, but ErrorMsg is not raised, so these
        ' lines alone do not stop drawing.
        If larg = 0 Then
            Beep()
            ThisApplication.AddLogMessage(TextTranslation.Translate("BoxAuto: width must be > 0"))
        End If

        If haut = 0 Then
            Beep()
            ThisApplication.AddLogMessage(TextTranslation.Translate("BoxAuto: height must be > 0"))
        End If

        If H_back = 0 Then
            Beep()
            ThisApplication.AddLogMessage(TextTranslation.Translate("BoxAuto: reduced height must be > 0"))
        End If

        If prof = 0 Then
            Beep()
            ThisApplication.AddLogMessage(TextTranslation.Translate("BoxAuto: depth must be > 0"))
        End If

        ErrorMsg = 0
        ' Each side must hold at least three finger widths: with fingers 10 wide, width, depth and
        ' height must each be 30 or more.
        If larg < larg_Tenon * 3 Then
            Beep()
            ThisApplication.AddLogMessage(TextTranslation.Translate("BoxAuto: finger width should be <= 3 times smaller than width"))
            ErrorMsg = ErrorMsg + 1
        End If
        If prof < larg_Tenon * 3 Then
            Beep()
            ThisApplication.AddLogMessage(TextTranslation.Translate("BoxAuto: finger width should be <= 3 times smaller than depth"))
            ErrorMsg = ErrorMsg + 1
        End If

        If haut < larg_Tenon * 3 Then
            Beep()
            ThisApplication.AddLogMessage(TextTranslation.Translate("BoxAuto: finger width should be <= 3 times smaller than height"))
            ErrorMsg = ErrorMsg + 1
        End If

        ' The reduced height only needs two finger widths, so 20 or more for fingers 10 wide.
        If H_back < larg_Tenon * 2 Then
            Beep()
            ThisApplication.AddLogMessage(TextTranslation.Translate("BoxAuto: finger width should be <= 2 times smaller than reduced height"))
            ErrorMsg = ErrorMsg + 1
        End If

        ' Fingers may not be narrower than the thickness, so a thickness of 5 needs fingers at
        ' least 5 wide.
        If larg_Tenon < epaisseur Then
            Beep()
            ThisApplication.AddLogMessage(TextTranslation.Translate("BoxAuto: finger width must be >= thickness"))
            ErrorMsg = ErrorMsg + 1
        End If

        ' Together with the next check this limits the clearance to a quarter of the finger width
        ' in either sign: fingers 10 wide allow values from -2.5 to 2.5.
        If Jeu_Tenon > larg_Tenon / 4 Then
            Beep()
            ThisApplication.AddLogMessage(TextTranslation.Translate("BoxAuto: finger clearance must be < finger width / 4"))
            ErrorMsg = ErrorMsg + 1
        End If

        If -Jeu_Tenon > larg_Tenon / 4 Then
            Beep()
            ThisApplication.AddLogMessage(TextTranslation.Translate("BoxAuto: finger clearance must be < finger width / 4"))
            ErrorMsg = ErrorMsg + 1
        End If


        ' The extra finger length may reach the thickness but not exceed it.
        If S_Tenon > epaisseur Then
            Beep()
            ThisApplication.AddLogMessage(TextTranslation.Translate("BoxAuto: finger extra length must be < thickness"))
            ErrorMsg = ErrorMsg + 1
        End If

        ' Each size must be at least three thicknesses; a thickness of 5 needs width, height and
        ' depth of 15 or more.
        If epaisseur = 0 Then
            Beep()
            ThisApplication.AddLogMessage(TextTranslation.Translate("BoxAuto: thickness = 0"))
            ErrorMsg = ErrorMsg + 1
        End If
        If epaisseur > larg / 3 Then
            Beep()
            ThisApplication.AddLogMessage(TextTranslation.Translate("BoxAuto: thickness must be <= 3 times smaller than width"))
            ErrorMsg = ErrorMsg + 1
        End If
        If epaisseur > haut / 3 Then
            Beep()
            ThisApplication.AddLogMessage(TextTranslation.Translate("BoxAuto: thickness must be <= 3 times smaller than height"))
            ErrorMsg = ErrorMsg + 1
        End If

        If epaisseur > prof / 3 Then
            Beep()
            ThisApplication.AddLogMessage(TextTranslation.Translate("BoxAuto: thickness must be <= 3 times smaller than depth"))
            ErrorMsg = ErrorMsg + 1
        End If



        ' MiniWidth1 is three finger-plus-clearance widths plus two thicknesses, and MiniWidth2
        ' two of those widths plus one thickness. Fingers 10 wide with clearance 0.2 and thickness
        ' 5 give 40.6 and 25.4.
        MiniWidth1 = (larg_Tenon + Jeu_Tenon) * 3 + epaisseur * 2
        MiniWidth2 = (larg_Tenon + Jeu_Tenon) * 2 + epaisseur
        ' These comparisons use the sizes as entered, before the internal-to-outside conversion,
        ' while H_back is compared with MiniWidth2.
        If Largeur < MiniWidth1 Then
            Beep()
            ThisApplication.AddLogMessage(TextTranslation.Translate("BoxAuto: width incompatible with fingers"))
            ErrorMsg = ErrorMsg + 1
        End If

        If Hauteur < MiniWidth1 Then
            Beep()
            ThisApplication.AddLogMessage(TextTranslation.Translate("BoxAuto: height incompatible with fingers"))
            ErrorMsg = ErrorMsg + 1
        End If


        If H_back < MiniWidth2 Then
            Beep()
            ThisApplication.AddLogMessage(TextTranslation.Translate("BoxAuto: reduced height incompatible with fingers"))
            ErrorMsg = ErrorMsg + 1
        End If

        If Profondeur < MiniWidth1 Then
            Beep()
            ThisApplication.AddLogMessage(TextTranslation.Translate("BoxAuto: depth incompatible with fingers"))
            ErrorMsg = ErrorMsg + 1
        End If

        ' Any counted error stops here, with only the log messages shown. Otherwise the current
        ' drawing is replaced by a new file. Only the plug-in's own box may be replaced unsaved:
        ' a drawing modified since the form opened is refused, as in plugin_clicked.
        If ErrorMsg = 0 Then


            If CamBamUI.MainUI.ActiveView.CADFile.Modified = True And Not box_drawn Then
                MsgBox(TextTranslation.Translate("Current file is not saved, save it and retry"), MsgBoxStyle.OkOnly, Nothing)
                Exit Sub
            End If
            'reset Modified
            CamBamUI.MainUI.ActiveView.CADFile.Modified = False
            'new file
            If CamBamUI.MainUI.ActiveView.CADFile.NewFile() = False Then
                ThisApplication.AddLogMessage(TextTranslation.Translate("BoxAuto: error new file"))
                Exit Sub
            End If
            box_drawn = True

            ' The drawing tree and view are refreshed for the empty file before any panel is
            ' added.
            CamBamUI.MainUI.ActiveView.DrawingTree.ReloadTree()
            CamBamUI.MainUI.ActiveView.RefreshView()

            ' The front goes above the bottom, its lower edge prof + space up: depth 90 and space
            ' 5 put it at Y = 95.
            XOffset = 0
            YOffset = prof + space

            'call crenled box main function
            If type_boite = 2 And (Box_option = 2) Then
                ' This first call passes createlayer True, so it creates the Box layer and, when
                ' Comment is set, Box_comment and Box_param. Every later call passes False and
                ' adds to those layers by name, so this call has to come first. in_out 7 draws the
                ' odd frame; 2 draws a front.
                MainCrenelatedBox(XOffset, YOffset, larg, haut, larg_Tenon, Jeu_Tenon, epaisseur, S_Tenon, 7, type_boite, Comment, Aff, True, FontSize)
            Else
                MainCrenelatedBox(XOffset, YOffset, larg, haut, larg_Tenon, Jeu_Tenon, epaisseur, S_Tenon, 2, type_boite, Comment, Aff, True, FontSize)
            End If

            ' The parameter summary is added only after the first panel call, because Box_param
            ' exists only once that call has created it.
            If Comment = True Then
                ' The summary sits at the fixed drawing point (10, 100), whatever the panel sizes.
                pt1.X = 10
                pt1.Y = 100
                mtxt1.P1 = pt1

                mtxt1.Height = FontSize
                mtxt1.Font = CamBamConfig.Defaults.DefaultFontFamily
                mtxt1.Text = String.Format(TextTranslation.Translate("Box Auto Plugin") & vbCrLf & vbCrLf)

                ' Exactly one box-type line is added for each recognised type_boite and Box_option
                ' pair; other pairs add no type line.
                If type_boite = 0 Then
                    mtxt1.Text = mtxt1.Text & String.Format(TextTranslation.Translate("Closed box") & vbCrLf)
                End If

                If type_boite = 1 Then
                    mtxt1.Text = mtxt1.Text & String.Format(TextTranslation.Translate("Open box") & vbCrLf)
                    If Box_option = 1 Then
                        mtxt1.Text = mtxt1.Text & String.Format(TextTranslation.Translate("Reduced front") & vbCrLf)
                    Else
                        mtxt1.Text = mtxt1.Text & String.Format(TextTranslation.Translate("Classic front") & vbCrLf)
                    End If
                End If
                If type_boite = 2 And Box_option = 0 Then
                    mtxt1.Text = mtxt1.Text & String.Format(TextTranslation.Translate("Frame") & vbCrLf)
                End If

                If type_boite = 2 And Box_option = 1 Then
                    mtxt1.Text = mtxt1.Text & String.Format(TextTranslation.Translate("Frame with cover") & vbCrLf)
                End If

                If type_boite = 2 And Box_option = 2 Then
                    mtxt1.Text = mtxt1.Text & String.Format(TextTranslation.Translate("Odd frame") & vbCrLf)
                End If

                If type_boite = 3 Then
                    mtxt1.Text = mtxt1.Text & String.Format(TextTranslation.Translate("Box with sliding cover") & vbCrLf)
                End If

                If interieur = 0 Then
                    mtxt1.Text = mtxt1.Text & String.Format(TextTranslation.Translate("External dimensions") & vbCrLf)
                Else
                    mtxt1.Text = mtxt1.Text & String.Format(TextTranslation.Translate("Internal dimensions") & vbCrLf)
                End If
                ' The summary repeats the values as entered, not the converted outside sizes.
                mtxt1.Text = mtxt1.Text & String.Format(TextTranslation.Translate("Height = {0} ") & vbCrLf, Hauteur)
                mtxt1.Text = mtxt1.Text & String.Format(TextTranslation.Translate("Width = {0} ") & vbCrLf, Largeur)
                mtxt1.Text = mtxt1.Text & String.Format(TextTranslation.Translate("Depth = {0} ") & vbCrLf, Profondeur)
                mtxt1.Text = mtxt1.Text & String.Format(TextTranslation.Translate("Thickness = {0} ") & vbCrLf, epaisseur)
                mtxt1.Text = mtxt1.Text & String.Format(TextTranslation.Translate("Finger width  = {0} ") & vbCrLf, larg_Tenon, S_Tenon)
                ' Extra length and clearance share one line, separated by spaces rather than a
                ' line break.
                mtxt1.Text = mtxt1.Text & String.Format(TextTranslation.Translate("Finger extra length = {0} ") & "   ", S_Tenon)
                mtxt1.Text = mtxt1.Text & String.Format(TextTranslation.Translate("Assembly clearance = {0} ") & vbCrLf, Jeu_Tenon)
                mtxt1.Text = mtxt1.Text & String.Format(TextTranslation.Translate("Space between parts = {0} "), space)

                ' The summary goes to layer Box_param, looked up by name.
                CamBamUI.MainUI.ActiveView.CADFile.Layers("Box_param").Entities.Add(mtxt1)
            End If

            ' For an odd frame the empty Then branch leaves the single panel drawn above as the
            ' whole result.
            If type_boite = 2 And (Box_option = 2) Then
            Else
                ' A sliding-cover box gets a second front stacked above the first, another haut +
                ' space higher: with depth 90, height 70 and space 5 it starts at Y = 170.
                If type_boite = 3 Then
                    XOffset = 0
                    YOffset = prof + space
                    YOffset = YOffset + haut + space
                    MainCrenelatedBox(XOffset, YOffset, larg, haut, larg_Tenon, Jeu_Tenon, epaisseur, S_Tenon, 2, type_boite, Comment, Aff, False, FontSize)
                End If
                If type_boite = 1 Then
                    ' For the reduced-front open box, the front at that same upper position is
                    ' drawn as in_out 6, so it stops near half height.
                    If Box_option = 1 Then 'or box option = fermé devant
                        XOffset = 0

                        YOffset = prof + space
                        YOffset = YOffset + haut + space
                        MainCrenelatedBox(XOffset, YOffset, larg, haut, larg_Tenon, Jeu_Tenon, epaisseur, S_Tenon, 6, type_boite, Comment, Aff, False, FontSize)
                    End If
                End If


                ' Sides are haut wide and prof tall and sit right of the front and bottom column,
                ' at X = larg + space (115 for width 110 and space 5).
                If type_boite <> 2 Then

                    XOffset = larg + space
                    YOffset = 0
                    ' The reduced-front open box draws its first side as in_out 4, which slopes on
                    ' its far edge to meet the half-height front.
                    If type_boite = 1 And (Box_option = 1) Then
                        MainCrenelatedBox(XOffset, YOffset, haut, prof, larg_Tenon, Jeu_Tenon, epaisseur, S_Tenon, 4, type_boite, Comment, Aff, False, FontSize)
                    Else


                        MainCrenelatedBox(XOffset, YOffset, haut, prof, larg_Tenon, Jeu_Tenon, epaisseur, S_Tenon, 1, type_boite, Comment, Aff, False, FontSize)
                    End If
                Else
                    ' A frame draws its side at X = 0 unless Box_option 1 asks for a top, which is
                    ' placed at the origin further down and pushes the side right.
                    If type_boite = 2 And (Box_option = 1) Then
                        XOffset = larg + space
                    Else
                        XOffset = 0
                    End If

                    YOffset = 0
                    MainCrenelatedBox(XOffset, YOffset, haut, prof, larg_Tenon, Jeu_Tenon, epaisseur, S_Tenon, 1, type_boite, Comment, Aff, False, FontSize)
                End If

                ' The sliding-cover box adds a reduced side (in_out 3) one more side width plus
                ' space to the right, at X = 190 for width 110, height 70 and space 5.
                If type_boite = 3 Then
                    XOffset = larg + space
                    XOffset = XOffset + haut + space
                    YOffset = 0
                    MainCrenelatedBox(XOffset, YOffset, haut, prof, larg_Tenon, Jeu_Tenon, epaisseur, S_Tenon, 3, type_boite, Comment, Aff, False, FontSize)
                End If
                If type_boite = 1 Then
                    If Box_option = 1 Then
                        'schéma 4 et 5 pour box_option = 1 uniquement
                        XOffset = larg + space
                        XOffset = XOffset + haut + space
                        YOffset = 0

                        ' The second side of the reduced-front open box is in_out 5, sloping on
                        ' its near edge instead, at the same place the sliding-cover box uses for
                        ' its reduced side.
                        MainCrenelatedBox(XOffset, YOffset, haut, prof, larg_Tenon, Jeu_Tenon, epaisseur, S_Tenon, 5, type_boite, Comment, Aff, False, FontSize)
                    End If
                End If


                If type_boite <> 2 Then

                    XOffset = 0
                    YOffset = 0

                    ' The bottom is larg by prof at the origin and uses in_out 0, whose joints are
                    ' cut inwards from the outer edge.
                    MainCrenelatedBox(XOffset, YOffset, larg, prof, larg_Tenon, Jeu_Tenon, epaisseur, S_Tenon, 0, type_boite, Comment, Aff, False, FontSize)

                    If type_boite = 3 Then 'genere le couvercle coulissant

                        XOffset = larg + space
                        YOffset = prof + space
                        ' The sliding cover is one thickness smaller than the bottom in each
                        ' direction (105 x 85 for 110 x 90 with thickness 5). It is drawn up and
                        ' right of the bottom, and its createlayer True makes its own Box_slide
                        ' layers.
                        MainSoftBox(XOffset, YOffset, larg - epaisseur, prof - epaisseur, larg_Tenon, epaisseur, type_boite, Comment, Aff, True, FontSize)
                    End If
                End If

                If type_boite = 2 And (Box_option = 1) Then
                    XOffset = 0
                    YOffset = 0

                    ' A frame with a cover gets a plain top, larg by prof, at the origin on its
                    ' own Box_top layers.
                    MainSoftBox(XOffset, YOffset, larg, prof, larg_Tenon, epaisseur, type_boite, Comment, Aff, True, FontSize)
                End If

            End If

            'view zoom to fit
            CamBamUI.MainUI.ActiveView.ZoomToFit()

        End If


    End Sub

    ''' <summary>
    ''' Draws a plain rectangle of XSize by Ysize for a sliding cover (type_boite 3) or a frame top
    ''' (type_boite 2), with a centred label. For a sliding cover it also draws two open lines, each
    ''' half a thickness inside one of the horizontal edges. StepLength is not used. Nothing is
    ''' added for any other type_boite. With createlayer False the layers it writes to must already
    ''' exist.
    ''' </summary>
    Public Shared Sub MainSoftBox(ByVal XOffset As Single, ByVal YOffset As Single, ByVal XSize As Single, ByVal Ysize As Single, ByVal StepLength As Single, ByVal StepDepth As Single, ByVal type_boite As Single, _
                                    ByVal Comment As Boolean, ByVal Aff As Boolean, ByVal createlayer As Boolean, ByVal FontSize As Single)
        'creer le chassis pour notre boite normale, en accordant à peu près les dimensions du couvercle

        Dim nb_pts As Short
        ' pt1 traces the outline and label position; pt2 traces the two half-thickness lines.
        Dim pt1, pt2 As CamBam.Geom.Point3F
        ' oneSlide is the closed outline; oneSlidelimit and onelimitint are the open lines near
        ' its top and bottom edges.
        Dim oneSlide As Polyline = New Polyline
        Dim oneSlidelimit As Polyline = New Polyline
        Dim onelimitint As Polyline = New Polyline

        Dim oneTexte As CamBam.CAD.MText = New CamBam.CAD.MText
        Dim maboiteperso As CamBam.CAD.Layer
        Dim maboiteintpers As CamBam.CAD.Layer
        Dim maboitetextperso As CamBam.CAD.Layer

        'init coordinates
        pt1 = New Point3F(StepDepth, 0, 0)
        ' Both points start at (StepDepth, 0), but every coordinate used later is set again before
        ' it is read.
        pt2 = New Point3F(StepDepth, 0, 0)


        'add text = depth
        pt1.Y = Ysize / 2
        ' The label is anchored at the rectangle's centre, before the offset is applied.
        pt1.X = XSize / 2
        oneTexte.P1 = pt1

        oneTexte.Height = FontSize
        oneTexte.Font = CamBamConfig.Defaults.DefaultFontFamily

        'add short explanation
        If type_boite = 3 Then
            ' The label text depends on the type; for any type other than 2 or 3 it stays empty.
            oneTexte.Text = TextTranslation.Translate("Sliding cover")
        End If

        If type_boite = 2 Then
            oneTexte.Text = TextTranslation.Translate("Top ")
        End If


        'first edge           
        pt1.X = 0 'reset point
        ' The outline runs (0,0), (0,Ysize), (XSize,Ysize), (XSize,0). Each half-thickness line is
        ' added between the corners of its own edge.
        pt1.Y = 0 'reset point
        oneSlide.Add(pt1, 0)
        pt1.Y = Ysize
        oneSlide.Add(pt1, 0)
        pt2.X = pt1.X
        ' Thickness 5 and Ysize 85 put the upper line at Y = 82.5, from X = 0 to XSize.
        pt2.Y = pt1.Y - (StepDepth / 2) 'now 2nd line for openning test
        oneSlidelimit.Add(pt2, 0)
        pt2.X = XSize

        oneSlidelimit.Add(pt2, 0)
        pt1.X = XSize
        pt1.Y = Ysize
        oneSlide.Add(pt1, 0)
        pt1.Y = 0
        oneSlide.Add(pt1, 0)
        ' The lower line sits at Y = StepDepth / 2 (2.5 for thickness 5) and runs from XSize back
        ' to 0.
        pt2.Y = pt1.Y + (StepDepth / 2) 'now 2nd line for openning test
        onelimitint.Add(pt2, 0)
        pt2.X = 0
        onelimitint.Add(pt2, 0)

        ' Only the outline is closed; the two limit lines stay open paths.
        oneSlide.Closed = True
        nb_pts = oneSlide.Points.Count
        ' Points are merged with a tolerance of a tenth of the thickness (0.5 for thickness 5),
        ' and a log line gives the counts only when something was removed.
        If oneSlide.RemoveDuplicatePoints(StepDepth / 10) Then
            ThisApplication.AddLogMessage(56, "MainsoftBox Polyline:   #Points before: " & nb_pts & "  #Points after: " & oneSlide.Points.Count _
                      & "  #Points removed: " & nb_pts - oneSlide.Points.Count)
        End If
        oneSlidelimit.Closed = False
        onelimitint.Closed = False


        'Move it
        pt1.Y = 0 'reset point
        pt1.X = 0
        ' Every entity is moved by the same offset, so the label keeps its place at the centre of
        ' the outline.
        pt1.X = pt1.X + XOffset
        pt1.Y = pt1.Y + YOffset
        pt1.Z = 0

        oneSlide.Transform.Translate(pt1.X, pt1.Y, pt1.Z)
        oneTexte.Transform.Translate(pt1.X, pt1.Y, pt1.Z)


        ' The limit lines are moved and added only for the sliding cover.
        If type_boite = 3 Then
            oneSlidelimit.Transform.Translate(pt1.X, pt1.Y, pt1.Z)
            onelimitint.Transform.Translate(pt1.X, pt1.Y, pt1.Z)
            If createlayer = True Then
                ' The first call creates the three cover layers and sets their colours. Both limit
                ' lines share Box_slide_limit_int, the second one added by looking the new layer
                ' up by name.
                maboiteperso = CamBamUI.MainUI.ActiveView.CADFile.CreateLayer("Box_slide")
                maboiteperso.Color = System.Drawing.Color.FromArgb(128, 128, 255)
                maboiteperso.Entities.Add(oneSlide)

                maboiteintpers = CamBamUI.MainUI.ActiveView.CADFile.CreateLayer("Box_slide_limit_int")
                maboiteintpers.Color = System.Drawing.Color.FromArgb(255, 255, 21)
                maboiteintpers.Entities.Add(oneSlidelimit)
                CamBamUI.MainUI.ActiveView.CADFile.Layers("Box_slide_limit_int").Entities.Add(onelimitint)
                If Comment = True Then
                    maboitetextperso = CamBamUI.MainUI.ActiveView.CADFile.CreateLayer("Box_slide_comment")
                    maboitetextperso.Color = System.Drawing.Color.FromArgb(128, 255, 128)
                    maboitetextperso.Entities.Add(oneTexte)
                End If
            Else
                ' With createlayer False the Box_slide layers, and Box_slide_comment when Comment
                ' is set, must already exist from an earlier call.
                CamBamUI.MainUI.ActiveView.CADFile.Layers("Box_slide").Entities.Add(oneSlide)

                If Comment = True Then
                    CamBamUI.MainUI.ActiveView.CADFile.Layers("Box_slide_comment").Entities.Add(oneTexte)
                End If
                CamBamUI.MainUI.ActiveView.CADFile.Layers("Box_slide_limit_int").Entities.Add(oneSlidelimit)
                CamBamUI.MainUI.ActiveView.CADFile.Layers("Box_slide_limit_int").Entities.Add(onelimitint)
            End If
        End If
        If type_boite = 2 Then
            ' A frame top creates Box_top and, with Comment, Box_top_comment; the limit lines are
            ' never added for it.
            If createlayer = True Then  'else nothing more is done

                maboiteperso = CamBamUI.MainUI.ActiveView.CADFile.CreateLayer("Box_top")
                maboiteperso.Color = System.Drawing.Color.FromArgb(128, 128, 255)
                maboiteperso.Entities.Add(oneSlide)

                If Comment = True Then
                    maboitetextperso = CamBamUI.MainUI.ActiveView.CADFile.CreateLayer("Box_top_comment")
                    maboitetextperso.Color = System.Drawing.Color.FromArgb(128, 255, 128)
                    maboitetextperso.Entities.Add(oneTexte)
                End If
            Else
                CamBamUI.MainUI.ActiveView.CADFile.Layers("Box_top").Entities.Add(oneSlide)

                If Comment = True Then
                    CamBamUI.MainUI.ActiveView.CADFile.Layers("Box_top_comment").Entities.Add(oneTexte)
                End If
            End If

        End If



    End Sub

    ''' <summary>
    ''' Adds (x, y) to poly, shifted by half of OverLength along Y when axe is 1 and along X
    ''' otherwise. inout 0 moves it towards lower values and any other value towards higher ones,
    ''' and callers pass -OverLength to reverse the direction. Example: x = 20, y = 5, OverLength
    ''' 0.2, inout 0, axe 0 adds (19.9, 5); with -0.2 it adds (20.1, 5).
    ''' </summary>
    Public Shared Sub OverLength_Point(ByRef poly As CamBam.CAD.Polyline, ByVal x As Single, ByVal y As Single, ByVal OverLength As Single, ByVal inout As Single, ByVal axe As Single)
        'juste ajouter un point
        Dim pt As New CamBam.Geom.Point3F(x, y, 0)
        If axe = 1 Then
            If inout = 0 Then
                pt.Y = pt.Y - OverLength / 2
            Else
                pt.Y = pt.Y + OverLength / 2
            End If
        Else
            If inout = 0 Then
                pt.X = pt.X - OverLength / 2
            Else
                pt.X = pt.X + OverLength / 2
            End If
        End If
        poly.Add(pt, 0)
    End Sub

    ''' <summary>
    ''' Traces a panel outline like MainCrenelatedBox but at nominal size: OverLength and OverDepth
    ''' are never read, so every corner sits exactly on the finger grid and at depth StepDepth. The
    ''' result goes to the Boxn layers. Comment and Aff are forced off on entry, so no label is
    ''' placed and no comment layer is made.
    ''' </summary>
    Public Shared Sub MainCrenelatedBoxNorm(ByVal XOffset As Single, ByVal YOffset As Single, ByVal XSize As Single, ByVal Ysize As Single, ByVal StepLength As Single, ByVal OverLength As Single, ByVal _
           StepDepth As Single, ByVal OverDepth As Single, ByVal in_out As Single, ByVal type_boite As Single, _
           ByVal Comment As Boolean, ByVal Aff As Boolean, ByVal createlayer As Boolean, ByVal FontSize As Single)

        'warning : XEnds and YEnds used as length
        Dim cur_ends As Double
        Dim reduc_depth As Double
        Dim top_depth As Double
        Dim start_depth As Short
        Dim nb_pas_length As Long
        Dim nb_pas_depth As Long
        Dim nb_pts As Short

        Dim pt1, pt2, pt3 As CamBam.Geom.Point3F
        Dim onebox As Polyline = New Polyline
        Dim onebox_limit As Polyline = New Polyline

        Dim oneTexte As CamBam.CAD.MText = New CamBam.CAD.MText

        'init coordinates
        pt1 = New Point3F(StepDepth, 0, 0)
        pt2 = New Point3F(StepDepth, 0, 0)
        pt3 = New Point3F(StepDepth, 0, 0)

        start_depth = 0
        Dim XEnds, YEnds As Double
        'init jointed_edge
        Dim jointed_edge As Short = 1

        reduc_depth = 0
        top_depth = 0
        ' With both flags cleared, the label block below never runs and oneTexte stays empty even
        ' when it is translated.
        Comment = False
        Aff = False

        pt3.X = 0 'reset point

        'add text = depth
        pt1.Y = Ysize / 2
        pt1.X = XSize / 2

        Dim XLength, start_long, YLength As Double
        Dim maboitenormale As CamBam.CAD.Layer
        Dim maboitenormaleinter As CamBam.CAD.Layer
        Dim maboitetexte As CamBam.CAD.Layer
        Dim maboiteparampers As CamBam.CAD.Layer

        If Comment = True Then
            oneTexte.P1 = pt1

            oneTexte.Height = FontSize
            oneTexte.Font = CamBamConfig.Defaults.DefaultFontFamily

            'add short explanation
            If in_out = 0 Then
                oneTexte.Text = TextTranslation.Translate("Bottom ")
            End If
            If in_out = 1 Then
                oneTexte.Text = TextTranslation.Translate("Side")
            End If
            If in_out = 4 Then
                oneTexte.Text = TextTranslation.Translate("Side") & " 1"
            End If
            If in_out = 5 Then
                oneTexte.Text = TextTranslation.Translate("Side") & " 2"
            End If
            If in_out = 7 Then
                oneTexte.Text = TextTranslation.Translate("Odd frame")
            End If
            If in_out = 6 Then
                oneTexte.Text = TextTranslation.Translate("Front (reduced)")
            End If
            If in_out = 2 Then
                oneTexte.Text = TextTranslation.Translate("Front")
            End If
            If in_out = 3 Then
                oneTexte.Text = TextTranslation.Translate("Side (reduced)")
                pt1.X = XSize / 4
                oneTexte.P1 = pt1
            End If

        End If

        ' Finger count and plain end lengths are computed as in MainCrenelatedBox. The odd frame
        ' uses the same YLength rule as every other panel here.
        XLength = XSize - StepDepth * 4

        nb_pas_length = XLength / StepLength
        If nb_pas_length Mod 2 = 0 Then
            nb_pas_length = nb_pas_length - 1
        End If
        XEnds = XSize - nb_pas_length * StepLength
        XEnds = XEnds / 2
        'malus pour eviter recoupement sur larg mini
        If XEnds < StepDepth * 2 Then
            nb_pas_length = nb_pas_length - 2
            XEnds = XSize - nb_pas_length * StepLength
            XEnds = XEnds / 2
        End If

        YLength = Ysize - StepDepth * 4

        nb_pas_depth = YLength / StepLength
        If nb_pas_depth Mod 2 = 0 Then
            nb_pas_depth = nb_pas_depth - 1
        End If
        YEnds = Ysize - nb_pas_depth * StepLength
        YEnds = YEnds / 2
        'malus pour eviter recoupement sur larg mini
        If YEnds < StepDepth * 2 Then
            nb_pas_depth = nb_pas_depth - 2
            YEnds = Ysize - nb_pas_depth * StepLength
            YEnds = YEnds / 2
        End If

        ' in_out 3, 6, 4 and 5 are rewritten to 1 or 2 with reduc_depth, top_depth or start_long
        ' set, exactly as in MainCrenelatedBox, but without any OverDepth enlargement.
        If in_out = 3 Then
            in_out = 1
            reduc_depth = StepDepth
        End If

        'cas particuliers
        top_depth = 0
        If in_out = 6 Then
            in_out = 2
            top_depth = Ysize / 2
            top_depth = top_depth + StepLength / 2
        End If

        start_long = 0
        If in_out = 4 Then
            in_out = 1
            start_long = XSize / 2

        End If
        If in_out = 5 Then
            in_out = 1
            start_long = -XSize / 2
        End If
        'end cas particuliers




        'STEP 1

        If in_out = 0 Then
            pt1.Y = 0
            cur_ends = YEnds
        Else

            pt1.Y = StepDepth
            cur_ends = YEnds - StepDepth
        End If
        jointed_edge = 1

        If type_boite = 2 And (in_out = 2) Then
            jointed_edge = 0
            pt1.Y = 0
            cur_ends = YEnds
        End If

        If in_out = 1 Then
            start_depth = 1
            pt1.X = StepDepth
        Else
            start_depth = 0
            pt1.X = 0
        End If
        jointed_edge = 1
        If type_boite = 2 And (in_out = 1) Then
            jointed_edge = 0
            pt1.X = 0
        End If
        If jointed_edge = 0 Then
            onebox.Add(pt1, 0)
        Else
            ' Corners above top_depth are skipped, which leaves a reduced front without joints on
            ' its upper part.
            While Math.Abs(Ysize - YEnds - pt1.Y) > 0.1

                If top_depth = 0 Or pt1.Y < top_depth Then
                    onebox.Add(pt1, 0)
                End If

                If cur_ends <> 0 Then
                    pt1.Y = Math.Min(pt1.Y + cur_ends, Ysize - YEnds)
                    cur_ends = 0
                Else
                    pt1.Y = Math.Min(pt1.Y + StepLength, Ysize - YEnds)
                End If
                If top_depth = 0 Or pt1.Y < top_depth Then
                    onebox.Add(pt1, 0)
                    'controle
                    pt2.Y = pt1.Y
                    pt2.X = pt1.X


                    If start_depth = 0 Then
                        pt1.X = pt1.X + StepDepth
                        start_depth = 1
                    Else
                        pt1.X = pt1.X - StepDepth
                        start_depth = 0
                    End If
                End If


            End While
        End If

        'STEP 2
        If in_out = 1 Then
            pt1.X = StepDepth
            cur_ends = XEnds - StepDepth
        Else
            pt1.X = 0
            cur_ends = XEnds
        End If

        If top_depth > 0 Then
            pt1.Y = pt2.Y
            pt1.X = pt2.X
        End If

        If jointed_edge = 0 Then
            pt1.X = 0
            cur_ends = XEnds
        End If

        If top_depth = 0 Then
            onebox.Add(pt1, 0)
        End If

        'STEP 3

        If in_out = 0 Then
            start_depth = 0
            pt1.Y = Ysize
        Else
            start_depth = 1
            pt1.Y = Ysize - StepDepth
        End If

        jointed_edge = 1
        If type_boite <> 0 Then
            If in_out = 2 Then
                jointed_edge = 0
                pt1.Y = Ysize
                If type_boite = 3 Then
                    pt2.X = pt1.X
                    pt2.Y = pt1.Y - StepDepth
                    onebox_limit.Add(pt2, 0)
                End If
            End If
        End If
        If type_boite = 2 And (in_out = 7) Then
            jointed_edge = 0
            pt1.Y = Ysize
        End If

        If jointed_edge = 0 Then
            If top_depth > 0 Then
                pt1.Y = pt2.Y
                pt1.X = pt2.X
            End If
            If top_depth = 0 Then
                onebox.Add(pt1, 0)
            End If
        Else
            ' start_long limits which top-edge corners are kept for the sloped sides, and pt3
            ' remembers where the bottom edge resumes, as in MainCrenelatedBox.
            While Math.Abs(XSize - XEnds - pt1.X) > 0.1

                If start_long <= 0 Or pt1.X < start_long Then
                    onebox.Add(pt1, 0)
                End If
                If cur_ends <> 0 Then
                    pt1.X = Math.Min(pt1.X + cur_ends, XSize - XEnds)
                    cur_ends = 0
                Else
                    pt1.X = Math.Min(pt1.X + StepLength, XSize - XEnds)
                End If
                If start_long <= 0 Or pt1.X < start_long + StepLength Then
                    onebox.Add(pt1, 0)
                    'controle
                    pt2.X = pt1.X
                End If
                If start_long < 0 And pt1.X < -start_long + StepLength Then
                    pt3.X = pt1.X
                    pt3.Y = pt1.Y
                End If

                If start_depth = 0 Then
                    pt1.Y = pt1.Y - StepDepth
                    start_depth = 1
                Else
                    pt1.Y = pt1.Y + StepDepth
                    start_depth = 0
                End If


            End While
        End If
        'STEP 4

        If in_out = 0 Then
            pt1.Y = Ysize
            cur_ends = YEnds
        Else
            pt1.Y = Ysize - StepDepth
            cur_ends = YEnds - StepDepth
        End If
        If type_boite = 2 And (in_out = 7) Then 'addapt to newbox type
            pt1.Y = Ysize
            cur_ends = YEnds
            YEnds = YEnds - StepLength / 2
        End If


        'end of fields creation
        If start_long > 0 Then
            pt1.X = pt2.X
            pt1.Y = Ysize
            pt1.Y = pt1.Y - StepDepth

            onebox.Add(pt1, 0)
            pt1.X = XSize
            pt1.Y = Ysize - start_long
        End If

        If jointed_edge = 0 Then
            pt1.Y = Ysize
            If top_depth > 0 Then
                pt1.Y = pt2.Y
                pt1.X = StepDepth - pt2.X
                onebox.Add(pt1, 0)
                pt1.Y = top_depth
            End If
        End If
        onebox.Add(pt1, 0)

        If top_depth > 0 Then
            pt1.Y = top_depth
            pt1.X = XSize - (StepDepth - pt2.X)
            onebox.Add(pt1, 0)
            pt1.Y = Ysize
        End If
        If type_boite = 3 Then
            If in_out = 2 Then
                pt2.X = XSize
                onebox_limit.Add(pt2, 0)
            End If
        End If


        If in_out = 1 Then
            start_depth = 0
            pt1.X = XSize - StepDepth
        Else
            start_depth = 1
            pt1.X = XSize
        End If
        If type_boite = 2 And (in_out = 7) Then 'addapt to newbox type
            start_depth = 0
            pt1.X = XSize - StepDepth
        End If

        jointed_edge = 1

        If type_boite <> 0 Then

            If in_out = 1 Then
                jointed_edge = 0
                pt1.X = XSize - reduc_depth
            End If
            If type_boite = 3 Then
                If in_out = 1 Then
                    If reduc_depth = 0 Then
                        pt2.X = pt1.X
                        pt2.Y = Ysize - StepDepth
                        onebox_limit.Add(pt2, 0)
                    End If
                End If
            End If
        End If

        If jointed_edge = 0 Then
            onebox.Add(pt1, 0)
        Else
            If type_boite <> 0 And in_out = 2 Then
                cur_ends = cur_ends + StepDepth
            End If
            While Math.Abs(pt1.Y - YEnds) > 0.1

                If top_depth = 0 Or pt1.Y < top_depth Then
                    onebox.Add(pt1, 0)
                End If
                If cur_ends <> 0 Then
                    pt1.Y = Math.Max(pt1.Y - cur_ends, YEnds)
                    cur_ends = 0
                Else
                    pt1.Y = Math.Max(pt1.Y - StepLength, YEnds)
                End If
                If top_depth = 0 Or pt1.Y < top_depth Then
                    onebox.Add(pt1, 0)
                    pt2.Y = pt1.Y
                End If
                If start_depth = 0 Then
                    pt1.X = pt1.X + StepDepth
                    start_depth = 1
                Else
                    pt1.X = pt1.X - StepDepth
                    start_depth = 0
                End If
            End While
        End If


        'STEP 7
        If in_out = 1 Then
            pt1.X = XSize - StepDepth
            cur_ends = XEnds - StepDepth
        Else
            pt1.X = XSize
            cur_ends = XEnds
        End If
        If type_boite = 2 And (in_out = 7) Then 'addapt to newbox type
            pt1.X = XSize - StepDepth
            cur_ends = XEnds - StepDepth
        End If

        If jointed_edge = 0 Then
            pt1.X = XSize - reduc_depth
            If start_long < 0 Then
                pt1.Y = -start_long
            End If
        End If
        onebox.Add(pt1, 0)

        If type_boite = 3 Then
            If in_out = 1 Then
                If reduc_depth = 0 Then
                    pt2.X = XSize
                    onebox_limit.Add(pt2, 0)
                End If
            End If
        End If

        If in_out = 0 Then
            start_depth = 0
            pt1.Y = 0
        Else
            start_depth = 1
            pt1.Y = StepDepth
        End If
        If type_boite <> 0 Then
            If in_out = 1 Then
                cur_ends = cur_ends + StepDepth
            End If
        End If

        jointed_edge = 1
        If type_boite = 2 And (in_out = 2) Then
            jointed_edge = 0
            pt1.Y = 0
        End If
        If type_boite = 2 And (in_out = 7) Then
            jointed_edge = 0
            pt1.Y = 0
        End If

        If reduc_depth <> 0 Then
            cur_ends = cur_ends - reduc_depth
        End If

        If start_long < 0 Then
            pt2.X = pt3.X
            pt2.Y = StepDepth
            onebox.Add(pt2, 0)
            If Math.Abs(pt3.Y - Ysize) < 0.1 Then
                pt3.Y = 0
                onebox.Add(pt3, 0)
            End If
        End If

        If jointed_edge = 0 Then
            onebox.Add(pt1, 0)
        Else
            While Math.Abs(pt1.X - XEnds) > 0.1

                If start_long >= 0 Or pt1.X < -start_long Then
                    onebox.Add(pt1, 0)
                End If
                If cur_ends <> 0 Then
                    pt1.X = Math.Max(pt1.X - cur_ends, XEnds)
                    cur_ends = 0
                Else
                    pt1.X = Math.Max(pt1.X - StepLength, XEnds)
                End If
                If start_long >= 0 Or pt1.X < -start_long Then
                    onebox.Add(pt1, 0)
                End If

                If start_depth = 0 Then
                    pt1.Y = pt1.Y + StepDepth
                    start_depth = 1
                Else
                    pt1.Y = pt1.Y - StepDepth
                    start_depth = 0
                End If
            End While
        End If

        If in_out = 0 Then
            pt1.Y = 0
        Else
            pt1.Y = StepDepth
        End If

        If jointed_edge = 0 Then
            pt1.Y = 0
            pt1.X = 0
        End If
        onebox.Add(pt1, 0)


        'End of Polyline Box Normale Creation
        'Close polyline
        onebox.Closed = True

        'One last step:rewiew to reduce numbers of points
        nb_pts = onebox.Points.Count
        ' Tolerance is StepDepth / 10; the log line appears only when points were actually
        ' removed.
        If onebox.RemoveDuplicatePoints(StepDepth / 10) Then
            ThisApplication.AddLogMessage(5, "MainCreneledBoxNorm Polyline:   #Points before: " & nb_pts & "  #Points after: " & onebox.Points.Count _
                      & "  #Points removed: " & nb_pts - onebox.Points.Count)
        End If

        pt1.Y = 0
        pt1.X = 0
        pt1.X = pt1.X + XOffset
        pt1.Y = pt1.Y + YOffset
        pt1.Z = 0

        onebox.Transform.Translate(pt1.X, pt1.Y, pt1.Z)
        onebox_limit.Transform.Translate(pt1.X, pt1.Y, pt1.Z)
        If top_depth <> 0 Then
            pt1.Y -= Ysize / 4
        End If

        ' The label is moved to match the outline; on a reduced front it also drops by a quarter
        ' of the height.
        oneTexte.Transform.Translate(pt1.X, pt1.Y, pt1.Z)

        ' The first call creates Boxn, and Boxn_limit_int for type 3. Because Comment is False
        ' here, Boxn_comment and Boxn_param are never created by this method.
        If createlayer = True Then
            maboitenormale = CamBamUI.MainUI.ActiveView.CADFile.CreateLayer("Boxn")
            maboitenormale.Color = System.Drawing.Color.FromArgb(128, 255, 128)

            maboitenormale.Entities.Add(onebox)
            If type_boite = 3 Then

                maboitenormaleinter = CamBamUI.MainUI.ActiveView.CADFile.CreateLayer("Boxn_limit_int")
                maboitenormaleinter.Color = System.Drawing.Color.FromArgb(255, 255, 21)
                maboitenormaleinter.Entities.Add(onebox_limit)
            End If

            If Comment = True Then
                maboitetexte = CamBamUI.MainUI.ActiveView.CADFile.CreateLayer("Boxn_comment")
                maboitetexte.Color = System.Drawing.Color.FromArgb(128, 255, 128)
                maboitetexte.Entities.Add(oneTexte)
                maboiteparampers = CamBamUI.MainUI.ActiveView.CADFile.CreateLayer("Boxn_param")
                maboiteparampers.Color = System.Drawing.Color.FromArgb(255, 255, 255)
            End If

        Else
            ' Later calls add to Boxn by name. Boxn exists only if an earlier call ran with
            ' createlayer True, which happens only when that call also had Aff set and a nonzero
            ' over-length or over-depth.
            CamBamUI.MainUI.ActiveView.CADFile.Layers("Boxn").Entities.Add(onebox)
            If type_boite = 3 Then
                If in_out = 2 Then
                    CamBamUI.MainUI.ActiveView.CADFile.Layers("Boxn_limit_int").Entities.Add(onebox_limit)
                End If
            End If

            If Comment = True Then
                CamBamUI.MainUI.ActiveView.CADFile.Layers("Boxn_comment").Entities.Add(oneTexte)
            End If
        End If
        'End of Polyline Box Normale Creation

    End Sub
    ''' <summary>
    ''' Draws one finger-jointed panel of nominal size XSize by Ysize as a closed polyline placed at
    ''' (XOffset, YOffset). StepLength is the finger length along an edge, StepDepth the joint
    ''' depth, OverLength the clearance and OverDepth the extra finger length. in_out picks the
    ''' panel kind: 0 bottom, 1 side, 2 front, 3 reduced side, 4 and 5 the two sloped sides, 6
    ''' reduced front, 7 odd frame. type_boite decides which edges stay plain. Layers are created
    ''' when createlayer is True and looked up by name otherwise.
    ''' </summary>
    Public Shared Sub MainCrenelatedBox(ByVal XOffset As Single, ByVal YOffset As Single, ByVal XSize As Single, ByVal Ysize As Single, ByVal StepLength As Single, ByVal OverLength As Single, ByVal StepDepth As Single, ByVal OverDepth As Single, ByVal in_out As Single, ByVal type_boite As Single, _
                                        ByVal Comment As Boolean, ByVal Aff As Boolean, ByVal createlayer As Boolean, ByVal FontSize As Single)

        'warning : XEnds and YEnds used as length

        Dim cur_ends As Double
        Dim reduc_depth As Double
        Dim top_depth As Double
        Dim start_depth As Short
        Dim nb_pas_length As Long
        Dim nb_pas_depth As Long
        Dim nb_pts As Short

        Dim pt1, pt2, pt3 As CamBam.Geom.Point3F
        Dim onebox As Polyline = New Polyline
        Dim onebox_limit As Polyline = New Polyline

        Dim oneTexte As CamBam.CAD.MText = New CamBam.CAD.MText


        'init coordinates
        pt1 = New Point3F(StepDepth, 0, 0)
        pt2 = New Point3F(StepDepth, 0, 0)
        pt3 = New Point3F(StepDepth, 0, 0)

        start_depth = 0
        Dim XEnds, YEnds As Double
        'init jointed_edge
        Dim jointed_edge As Short = 1

        reduc_depth = 0
        top_depth = 0

        Dim XLength, start_long, YLength As Double
        Dim maboitenormale As CamBam.CAD.Layer
        Dim maboitenormaleinter As CamBam.CAD.Layer
        Dim maboitetexte As CamBam.CAD.Layer
        Dim maboiteparampers As CamBam.CAD.Layer


        'only create normal box with overlenth and overdepth are defined
        If OverDepth <> 0 Or OverLength <> 0 Then

            If Aff = True Then
                MainCrenelatedBoxNorm(XOffset, YOffset, XSize, Ysize, StepLength, OverLength, StepDepth, OverDepth, in_out, type_boite, Comment, Aff, createlayer, FontSize)
            End If
        End If

        pt3.X = 0 'reset point

        'add text = depth
        pt1.Y = Ysize / 2
        ' The label is centred on the nominal panel before any size is enlarged.
        pt1.X = XSize / 2

        If Comment = True Then
            oneTexte.P1 = pt1

            oneTexte.Height = FontSize
            oneTexte.Font = CamBamConfig.Defaults.DefaultFontFamily

            'add short explanation
            If in_out = 0 Then
                oneTexte.Text = TextTranslation.Translate("Bottom ")
            End If
            If in_out = 1 Then
                oneTexte.Text = TextTranslation.Translate("Side")
            End If
            If in_out = 4 Then
                oneTexte.Text = TextTranslation.Translate("Side") & " 1"
            End If
            If in_out = 5 Then
                oneTexte.Text = TextTranslation.Translate("Side") & " 2"
            End If
            If in_out = 7 Then
                oneTexte.Text = TextTranslation.Translate("Odd frame")
            End If
            If in_out = 6 Then
                oneTexte.Text = TextTranslation.Translate("Front (reduced)")
            End If
            If in_out = 2 Then
                oneTexte.Text = TextTranslation.Translate("Front")
            End If
            If in_out = 3 Then
                oneTexte.Text = TextTranslation.Translate("Side (reduced)")
                pt1.X = XSize / 4
                oneTexte.P1 = pt1
            End If

        End If

        ' Joints are laid out on the nominal size. XLength keeps two thicknesses free at each end,
        ' and the quotient is rounded to the nearest whole number when stored in the Long. XSize
        ' 110, thickness 5 and fingers 10 wide give 90 / 10 = 9 steps and plain ends of (110 - 90)
        ' / 2 = 10.
        XLength = XSize - StepDepth * 4

        nb_pas_length = XLength / StepLength
        ' An odd count makes the pattern symmetric, so each edge starts and ends its joints on the
        ' same side: 100 long gives 8 steps, cut to 7, with ends of 15.
        If nb_pas_length Mod 2 = 0 Then
            nb_pas_length = nb_pas_length - 1
        End If
        XEnds = XSize - nb_pas_length * StepLength
        XEnds = XEnds / 2
        'malus pour eviter recoupement sur larg mini
        If XEnds < StepDepth * 2 Then
            nb_pas_length = nb_pas_length - 2
            XEnds = XSize - nb_pas_length * StepLength
            XEnds = XEnds / 2
        End If

        ' The odd frame reserves only two thicknesses along Y, so its vertical edges may hold more
        ' steps.
        If type_boite = 2 And (in_out = 7) Then
            YLength = Ysize - StepDepth * 2
        Else
            YLength = Ysize - StepDepth * 4
        End If


        nb_pas_depth = YLength / StepLength
        If nb_pas_depth Mod 2 = 0 Then
            nb_pas_depth = nb_pas_depth - 1
        End If
        YEnds = Ysize - nb_pas_depth * StepLength
        YEnds = YEnds / 2

        'malus pour eviter recoupement sur larg mini
        If YEnds < StepDepth * 2 Then
            nb_pas_depth = nb_pas_depth - 2
            YEnds = Ysize - nb_pas_depth * StepLength
            YEnds = YEnds / 2
        End If


        ' The reduced side is lowered by the thickness. The label was already chosen from the
        ' original in_out.
        If in_out = 3 Then
            in_out = 1
            reduc_depth = StepDepth
        End If

        'cas particuliers
        top_depth = 0
        ' The reduced front keeps joints only below top_depth, half the height plus half a finger:
        ' height 70 with fingers 10 gives 40. The value is taken from the nominal height.
        If in_out = 6 Then
            in_out = 2
            top_depth = Ysize / 2
            top_depth = top_depth + StepLength / 2
        End If

        'indicate poursentage in and out mangeant over lenth and depth 
        '    if in_out= 0: will stay straight 
        '    if in_out=1: will be out for end 1 and out for end 2 (for side panel)
        '    if in_out=2: will be projection for top or bottom
        'oversize lenth underlining missing the spot for top bottom out
        XSize = XSize + OverDepth * 2
        If type_boite = 2 And (in_out = 7) Then
            'Ysize should not be modified
        Else
            Ysize = Ysize + OverDepth * 2
        End If


        ' Plain edges get no extra length. A frame's front has plain top and bottom and its side
        ' plain left and right, so each loses one OverDepth here and one more in the next block,
        ' leaving those edges on the nominal line once the translation below is applied.
        If type_boite = 2 Then
            If in_out = 2 Then
                Ysize = Ysize - OverDepth
            End If
            If in_out = 1 Then
                XSize = XSize - OverDepth
            End If
        End If


        ' Open boxes, frames and sliding-cover boxes leave the top plain, which is the front's
        ' upper edge and the side's right edge, so that side of the panel is not enlarged.
        If type_boite <> 0 Then
            If in_out = 1 Then
                XSize = XSize - OverDepth
            End If
            If in_out = 2 Then
                Ysize = Ysize - OverDepth
            End If
        End If

        'oversize depth manage
        StepDepth = StepDepth + OverDepth
        start_long = 0
        ' start_long is half of the enlarged X size. Side 1 keeps top-edge joints only below it,
        ' and side 2 keeps bottom-edge joints only below its negation, so each slopes towards the
        ' reduced front.
        If in_out = 4 Then
            in_out = 1
            start_long = XSize / 2
        End If
        If in_out = 5 Then
            in_out = 1
            start_long = -XSize / 2
        End If
        'end cas particuliers



        'STEP 1

        If in_out = 0 Then
            ' Edge 1 goes up the left side. A bottom starts on the outer line, other panels start
            ' one (enlarged) thickness in. cur_ends is the plain run before the first joint.
            pt1.Y = 0
            cur_ends = YEnds
        Else

            pt1.Y = StepDepth
            cur_ends = YEnds - StepDepth
        End If

        jointed_edge = 1

        ' A frame's front has a plain bottom. Its left edge starts at y = 0 with the full nominal
        ' end length, and the next test removes the OverDepth that the loop adds back.
        If type_boite = 2 And (in_out = 2) Then
            jointed_edge = 0
            pt1.Y = 0
            cur_ends = YEnds
        End If


        ' start_depth says which way the next jog across the joint goes on this edge, and it flips
        ' after each jog. A side starts inset with 1, so its first jog goes outward and forms a
        ' finger; other panels start with 0 and cut inward.
        If in_out = 1 Then
            start_depth = 1
            pt1.X = StepDepth
        Else
            start_depth = 0
            pt1.X = 0
        End If

        ' The odd frame is not enlarged vertically, so its left edge starts at y = 0 and its first
        ' run ends at the nominal YEnds once the loop adds OverDepth back.
        If type_boite = 2 And (in_out = 7) Then
            pt1.Y = 0
            cur_ends = YEnds
            cur_ends = cur_ends - OverDepth
        End If

        ' When the edge just before this one is plain, it has no OverDepth protrusion, so the
        ' OverDepth the loop below adds to the first run is taken off in advance. The same rule is
        ' applied before each later edge.
        If jointed_edge = 0 Then cur_ends = cur_ends - OverDepth

        jointed_edge = 1
        ' A frame's side has a plain left edge, drawn as one point; the rest of edge 1 is skipped.
        If type_boite = 2 And (in_out = 1) Then
            jointed_edge = 0
            pt1.X = 0
        End If

        If jointed_edge = 0 Then
            onebox.Add(pt1, 0)
        Else
            cur_ends = cur_ends + OverDepth
            ' The loop ends when the pen reaches Ysize - YEnds within 0.1 drawing units. Math.Min
            ' clamps each step to that end, so a rounding remainder cannot overshoot it.
            While Math.Abs(Ysize - YEnds - pt1.Y) > 0.1

                If cur_ends <> 0 Then
                    ' Only the first, plain run uses cur_ends; it is then zeroed and every later
                    ' step is one StepLength.
                    If top_depth = 0 Or pt1.Y < top_depth Then onebox.Add(pt1, 0)
                    pt1.Y = Math.Min(pt1.Y + cur_ends, Ysize - YEnds)
                    cur_ends = 0
                Else
                    ' Each joint corner is shifted by half the clearance, so segments on the inner
                    ' line are StepLength + OverLength long and those on the outer line StepLength
                    ' - OverLength. Fingers 10 long with clearance 0.2 give slots 10.2 wide and
                    ' tabs 9.8 wide.
                    If top_depth = 0 Or pt1.Y < top_depth Then OverLength_Point(onebox, pt1.X, pt1.Y, -OverLength, start_depth, 1)
                    pt1.Y = Math.Min(pt1.Y + StepLength, Ysize - YEnds)
                End If
                If top_depth = 0 Or pt1.Y < top_depth Then
                    OverLength_Point(onebox, pt1.X, pt1.Y, OverLength, start_depth, 1)
                    ' pt2 keeps the last corner drawn, for the reduced front's top and for side
                    ' 1's slope.
                    pt2.Y = pt1.Y
                    pt2.X = pt1.X
                End If
                If start_depth = 0 Then
                    pt1.X = pt1.X + StepDepth
                    start_depth = 1
                Else
                    pt1.X = pt1.X - StepDepth
                    start_depth = 0
                End If

            End While
        End If

        'STEP 2
        If in_out = 1 Then
            ' Edge 2 is the corner at the top of edge 1. The point added here closes the last
            ' joint before the plain run up to the top edge.
            pt1.X = StepDepth
            cur_ends = XEnds - StepDepth
        Else
            pt1.X = 0
            cur_ends = XEnds
        End If

        If jointed_edge = 0 Then
            pt1.X = 0
            cur_ends = XEnds


            If top_depth = 0 Then onebox.Add(pt1, 0)
        Else
            ' A reduced front adds no corner here, because its top is rebuilt from pt2 further
            ' down.
            If top_depth = 0 Then OverLength_Point(onebox, pt1.X, pt1.Y, -OverLength, start_depth, 1)
        End If

        'STEP 3


        If in_out = 0 Then
            ' Edge 3 runs right along the top, at the outer line for a bottom and one thickness
            ' below it otherwise.
            start_depth = 0
            pt1.Y = Ysize
        Else
            start_depth = 1
            pt1.Y = Ysize - StepDepth
        End If
        If jointed_edge = 0 Then cur_ends = cur_ends - OverDepth

        jointed_edge = 1
        ' For open box types the front's top is plain and lies on the full height. For a
        ' sliding-cover box an open limit line is also started one thickness below it.
        If type_boite <> 0 Then
            If in_out = 2 Then
                jointed_edge = 0
                pt1.Y = Ysize
                If type_boite = 3 Then
                    pt2.X = pt1.X
                    pt2.Y = pt1.Y - StepDepth
                    onebox_limit.Add(pt2, 0)
                End If
            End If
        End If

        ' The odd frame's top is plain as well.
        If type_boite = 2 And (in_out = 7) Then
            jointed_edge = 0
            pt1.Y = Ysize
        End If

        If jointed_edge = 0 Then
            ' The reduced front skips this plain top and continues from the last kept left-edge
            ' corner.
            If top_depth > 0 Then
                pt1.Y = pt2.Y
                pt1.X = pt2.X
            End If


            If top_depth = 0 Then onebox.Add(pt1, 0)
        Else
            cur_ends = cur_ends + OverDepth
            ' Same stepping as edge 1, along X and ending at XSize - XEnds.
            While Math.Abs(XSize - XEnds - pt1.X) > 0.1

                If cur_ends <> 0 Then
                    If start_long <= 0 Or pt1.X < start_long Then onebox.Add(pt1, 0)
                    pt1.X = Math.Min(pt1.X + cur_ends, XSize - XEnds)
                    cur_ends = 0
                Else
                    If (start_long <= 0 Or pt1.X < start_long) Then OverLength_Point(onebox, pt1.X, pt1.Y, -OverLength, start_depth, 0) '# pt1.X+StepDepth It is a normal length
                    pt1.X = Math.Min(pt1.X + StepLength, XSize - XEnds)
                End If


                ' Side 1 keeps its corners up to the middle step's start. Corners lie half a step
                ' either side of start_long, so the comparison does not hang on rounding.
                If (start_long <= 0 Or pt1.X < start_long) Then
                    OverLength_Point(onebox, pt1.X, pt1.Y, OverLength, start_depth, 0)
                    'memo line 3 first point if start_long<0 it will not work
                    pt2.X = pt1.X
                    pt2.Y = pt1.Y
                End If
                ' For side 2, pt3 remembers the top-edge corner nearest above its cut-off, where
                ' the bottom edge later resumes.
                If start_long < 0 And pt1.X < -start_long + StepLength Then
                    pt3.X = pt1.X
                    pt3.Y = pt1.Y
                End If

                If start_depth = 0 Then
                    pt1.Y = pt1.Y - StepDepth
                    start_depth = 1
                Else
                    pt1.Y = pt1.Y + StepDepth
                    start_depth = 0
                End If

            End While
        End If

        'end of fields creation
        If in_out = 0 Then
            ' Edge 4 goes down the right side from the top line, using the same end length as edge
            ' 1.
            pt1.Y = Ysize
            cur_ends = YEnds
        Else
            pt1.Y = Ysize - StepDepth
            cur_ends = YEnds - StepDepth
        End If
        ' On the odd frame the right edge ends half a finger lower than the left, so its joints
        ' are shifted by half a step.
        If type_boite = 2 And (in_out = 7) Then 'addapt to newbox type
            pt1.Y = Ysize
            cur_ends = YEnds
            YEnds = YEnds - StepLength / 2
        End If

        If start_long > 0 Then
            ' Side 1 leaves the top edge one finger past the last kept corner; when that corner
            ' lies on the inset line, the pen first climbs one thickness so the cut leaves from
            ' the outer line.
            pt1.X = pt2.X
            pt1.X = pt1.X + StepLength

            'Compose the segment
            If pt1.Y = pt2.Y Then
                pt1.Y = pt2.Y
                pt1.Y = pt1.Y + StepDepth
                onebox.Add(pt1, 0)
                pt1.Y = pt1.Y - StepDepth
            End If

            onebox.Add(pt1, 0)

            ' The slope then ends on the right edge at Ysize - start_long. Its X is the right edge
            ' less OverDepth, corrected by half the clearance.
            pt1.X = XSize
            pt1.X = pt1.X - OverDepth
            If OverDepth = 0 Then
                pt1.X = pt1.X + OverLength / 2
            Else
                pt1.X = pt1.X - OverLength / 2
            End If
            pt1.Y = Ysize - start_long


        End If

        ' For the reduced front the top becomes a straight line at top_depth. Its left end mirrors
        ' the last kept left-edge corner, and it is raised by OverDepth.
        If jointed_edge = 0 Then
            pt1.Y = Ysize
            If top_depth > 0 Then
                pt1.Y = pt2.Y
                pt1.X = StepDepth - pt2.X
                pt1.Y = top_depth

                onebox.Add(pt1, 0)
                pt1.Y = pt1.Y + OverDepth
                onebox.Add(pt1, 0)
            End If
        Else
            ' A jointed top ends with its last shifted corner before the plain run down to edge 4.
            If top_depth = 0 Then OverLength_Point(onebox, pt1.X, pt1.Y, -OverLength, start_depth, 0)
        End If
        ' The right end of the reduced front's top mirrors its left end about the panel width; the
        ' half-clearance added here is taken back by the OverLength_Point call.
        If top_depth > 0 Then
            pt1.X = XSize - (StepDepth - pt2.X)
            pt1.X = pt1.X + OverLength / 2
            OverLength_Point(onebox, pt1.X, pt1.Y, -OverLength, start_depth, 0)
            pt1.Y = Ysize
        End If

        ' The sliding-cover front's limit line ends at XSize, so it spans the whole top.
        If type_boite = 3 Then
            If in_out = 2 Then
                pt2.X = XSize
                onebox_limit.Add(pt2, 0)
            End If
        End If


        ' A side's right edge starts inset and jogs outward first; other panels start on the outer
        ' line and cut inward.
        If in_out = 1 Then
            start_depth = 0
            pt1.X = XSize - StepDepth

        Else
            start_depth = 1
            pt1.X = XSize
        End If
        If type_boite = 2 And (in_out = 7) Then 'addapt to newbox type
            start_depth = 0
            pt1.X = XSize - StepDepth
        End If

        'in the case of out beam management
        If jointed_edge = 0 Then cur_ends = cur_ends - OverDepth

        ' jointed_edge has just been read for the previous edge and is reset for the right edge
        ' here.
        jointed_edge = 1


        ' On an open box type the side's right edge, its top, is plain. A reduced side moves that
        ' edge in by the nominal thickness.
        If type_boite <> 0 Then
            If in_out = 1 Then
                jointed_edge = 0
                pt1.X = XSize - reduc_depth
            End If
            If type_boite = 3 Then
                If in_out = 1 Then
                    If reduc_depth = 0 Then
                        pt2.X = pt1.X
                        pt2.Y = Ysize - StepDepth
                        onebox_limit.Add(pt2, 0)
                    End If
                End If
            End If
        End If

        ' Sloped sides draw their right edge at the nominal line, not the enlarged one.
        If start_long < 0 Then
            pt1.X = pt1.X - OverDepth
        End If

        If start_long > 0 Then
            pt1.X = XSize
            pt1.X = pt1.X - OverDepth
        End If

        If jointed_edge = 0 Then
            onebox.Add(pt1, 0)
        Else
            ' An open front starts its right edge on the full top line rather than one thickness
            ' below it, so the first plain run gets the thickness back.
            If type_boite <> 0 And in_out = 2 Then
                cur_ends = cur_ends + StepDepth
            End If


            cur_ends = cur_ends + OverDepth
            ' Same stepping as edge 1 but downwards, clamped by Math.Max and ending at YEnds
            ' within 0.1.
            While Math.Abs(pt1.Y - YEnds) > 0.1
                If cur_ends <> 0 Then
                    If top_depth = 0 Or pt1.Y < top_depth Then onebox.Add(pt1, 0)
                    pt1.Y = Math.Max(pt1.Y - cur_ends, YEnds)
                    cur_ends = 0
                Else
                    If top_depth = 0 Or pt1.Y < top_depth Then OverLength_Point(onebox, pt1.X, pt1.Y, -OverLength, start_depth, 1)
                    pt1.Y = Math.Max(pt1.Y - StepLength, YEnds)
                End If
                If top_depth = 0 Or pt1.Y < top_depth Then
                    OverLength_Point(onebox, pt1.X, pt1.Y, OverLength, start_depth, 1)
                    pt2.Y = pt1.Y
                End If


                If start_depth = 0 Then
                    pt1.X = pt1.X + StepDepth
                    start_depth = 1
                Else
                    pt1.X = pt1.X - StepDepth
                    start_depth = 0
                End If
            End While
        End If

        If in_out = 1 Then
            pt1.X = XSize - StepDepth
            cur_ends = XEnds - StepDepth


        Else
            pt1.X = XSize
            cur_ends = XEnds

        End If
        If type_boite = 2 And (in_out = 7) Then 'addapt to newbox type
            pt1.X = XSize - StepDepth
            cur_ends = XEnds - StepDepth

        End If
        ' A plain right edge is a single point. For side 2 it stops at y = -start_long, the start
        ' of the slope down to the bottom edge.
        If jointed_edge = 0 Then
            pt1.X = XSize - reduc_depth

            If start_long > 0 Then
                pt1.X = pt1.X - OverDepth
            End If
            If start_long < 0 Then
                pt1.Y = -start_long
                pt1.X = pt1.X - OverDepth

                onebox.Add(pt1, 0)

            End If

        Else
            ' Sloped sides add no closing corner here, because their own slope points replace it.
            If start_long = 0 Then
                OverLength_Point(onebox, pt1.X, pt1.Y, -OverLength, start_depth, 1)
            End If
        End If

        If type_boite = 3 Then
            If in_out = 1 Then
                If reduc_depth = 0 Then
                    pt2.X = XSize
                    onebox_limit.Add(pt2, 0)
                End If
            End If
        End If

        ' Edge 6 goes left along the bottom, at the outer line for a bottom panel and one
        ' thickness up otherwise.
        If in_out = 0 Then
            start_depth = 0
            pt1.Y = 0
        Else
            start_depth = 1
            pt1.Y = StepDepth
        End If


        ' The bottom edge after a plain right edge starts from the panel's corner, not one
        ' thickness in, so the thickness is added to the first run.
        If type_boite <> 0 Then
            If in_out = 1 Then
                cur_ends = cur_ends + StepDepth
            End If
        End If


        If jointed_edge = 0 Then cur_ends = cur_ends - OverDepth

        jointed_edge = 1
        ' A frame's front and the odd frame have plain bottoms, drawn as one point at y = 0.
        If type_boite = 2 And (in_out = 2) Then
            jointed_edge = 0
            pt1.Y = 0
        End If
        If type_boite = 2 And (in_out = 7) Then
            jointed_edge = 0
            pt1.Y = 0
        End If

        ' Reduced side: the bottom's first plain end is shortened by reduc_depth, so its joints fall
        ' where the full side has them.
        If reduc_depth <> 0 Then
            cur_ends = cur_ends - reduc_depth
        End If

        ' Side 2 draws its slope from the right edge to the remembered top-edge corner's X at the
        ' inset line. When that corner lay on the outer line, the pen also drops to y = 0 there,
        ' shifted by half the clearance.
        If start_long < 0 Then
            pt2.X = pt3.X
            pt2.Y = StepDepth
            onebox.Add(pt2, 0)

            If Math.Abs(pt3.Y - Ysize) < 0.1 Then
                pt3.Y = 0
                pt3.X = pt3.X - OverLength / 2  'This line solve rounding issues, the first point start in middle not put of x, the second point is directly in middle coord 
                OverLength_Point(onebox, pt3.X, pt3.Y, OverLength, start_depth, 0)
            End If
        End If


        If jointed_edge = 0 Then
            onebox.Add(pt1, 0)
        Else

            cur_ends = cur_ends + OverDepth
            ' Same stepping along X, ending at XEnds. Side 2 keeps only the corners left of its
            ' cut-off.
            While Math.Abs(pt1.X - XEnds) > 0.1

                If cur_ends <> 0 Then
                    If start_long >= 0 Or pt1.X < -start_long Then onebox.Add(pt1, 0)
                    pt1.X = Math.Max(pt1.X - cur_ends, XEnds)
                    cur_ends = 0
                Else
                    If start_long >= 0 Or pt1.X < -start_long Then OverLength_Point(onebox, pt1.X, pt1.Y, OverLength, start_depth, 0)
                    pt1.X = Math.Max(pt1.X - StepLength, XEnds)
                End If
                If start_long >= 0 Or pt1.X < -start_long Then
                    OverLength_Point(onebox, pt1.X, pt1.Y, -OverLength, start_depth, 0)
                End If

                If start_depth = 0 Then
                    pt1.Y = pt1.Y + StepDepth

                    start_depth = 1
                Else
                    pt1.Y = pt1.Y - StepDepth

                    start_depth = 0

                End If
            End While
        End If

        'STEP 7
        If in_out = 0 Then
            pt1.Y = 0
        Else
            pt1.Y = StepDepth
        End If


        ' A plain bottom closes at the origin; otherwise the last shifted corner closes the final
        ' joint before the plain run back to the start.
        If jointed_edge = 0 Then
            pt1.Y = 0
            pt1.X = 0
        Else
            OverLength_Point(onebox, pt1.X, pt1.Y, OverLength, start_depth, 0)
        End If

        onebox.Closed = True


        'One last step:rewiew to reduce numbers of points
        nb_pts = onebox.Points.Count
        ' Merge tolerance is StepDepth / 10, now including OverDepth. Unlike the other two drawing
        ' methods, this log line is written on every call.
        onebox.RemoveDuplicatePoints(StepDepth / 10)
        ThisApplication.AddLogMessage(5, "MainCreneledBox Polyline:   #Points before: " & nb_pts & "  #Points after: " & onebox.Points.Count _
                  & "  #Points removed: " & nb_pts - onebox.Points.Count)

        pt1.Y = 0
        pt1.X = 0
        pt1.X = pt1.X + XOffset
        pt1.Y = pt1.Y + YOffset
        pt1.Z = 0

        ' The outline moves back by OverDepth so the nominal panel lands at the offset and the
        ' finger tips stick out past it. The limit line is moved by this X shift only, with no Y
        ' shift.
        pt1.X = pt1.X - OverDepth

        onebox_limit.Transform.Translate(pt1.X, pt1.Y, pt1.Z)
        'position because of OverDepth
        If type_boite = 2 And (in_out = 7) Then 'addapt to newbox type
            'pt1.Y is kept
        Else
            pt1.Y = pt1.Y - OverDepth
        End If
        ' A frame's front and side were shrunk on their plain sides, so their Y or X shift is
        ' taken back to keep those plain edges on the nominal line.
        If type_boite = 2 Then
            If in_out = 2 Then
                pt1.Y = pt1.Y + OverDepth
            End If
            If in_out = 1 Then
                pt1.X = pt1.X + OverDepth
            End If
        End If

        onebox.Transform.Translate(pt1.X, pt1.Y, pt1.Z)

        ' The reduced front's label drops by a quarter of the height, below the cut-off top.
        If top_depth <> 0 Then
            pt1.Y -= Ysize / 4
        End If

        oneTexte.Transform.Translate(pt1.X, pt1.Y, pt1.Z)

        ' The first call creates Box, Box_limit_int for a sliding-cover box, and Box_comment and
        ' Box_param when Comment is set. Box_param is left empty here; Box_Auto fills it with the
        ' summary text.
        If createlayer = True Then
            maboitenormale = CamBamUI.MainUI.ActiveView.CADFile.CreateLayer("Box")
            maboitenormale.Color = System.Drawing.Color.FromArgb(0, 255, 0)
            maboitenormale.Entities.Add(onebox)
            If type_boite = 3 Then
                maboitenormaleinter = CamBamUI.MainUI.ActiveView.CADFile.CreateLayer("Box_limit_int")
                maboitenormaleinter.Color = System.Drawing.Color.FromArgb(255, 255, 21)
                maboitenormaleinter.Entities.Add(onebox_limit)
            End If
            If Comment = True Then
                maboitetexte = CamBamUI.MainUI.ActiveView.CADFile.CreateLayer("Box_comment")
                maboitetexte.Color = System.Drawing.Color.FromArgb(128, 255, 128)
                maboitetexte.Entities.Add(oneTexte)
                maboiteparampers = CamBamUI.MainUI.ActiveView.CADFile.CreateLayer("Box_param")
                maboiteparampers.Color = System.Drawing.Color.FromArgb(255, 255, 255)
            End If

        Else
            ' Later calls add to these layers by name. A sliding-cover box's limit line is added
            ' only for fronts, which are in_out 2 after the rewriting above.
            CamBamUI.MainUI.ActiveView.CADFile.Layers("Box").Entities.Add(onebox)
            If type_boite = 3 Then
                If in_out = 2 Then
                    CamBamUI.MainUI.ActiveView.CADFile.Layers("Box_limit_int").Entities.Add(onebox_limit)
                End If
            End If
            If Comment = True Then
                CamBamUI.MainUI.ActiveView.CADFile.Layers("Box_comment").Entities.Add(oneTexte)
            End If
        End If


    End Sub
End Class
