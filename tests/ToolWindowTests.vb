Imports CamBam.UI
Imports Xunit

''' <summary>
''' The plug-in as a user reaches it: the Plugins menu of the host's main window and the tool
''' window it opens.
''' </summary>
Public Class ToolWindowTests
    ''' <summary>
    ''' The order is shared by Values and by each expected or entered array, which compare position
    ''' by position. The defaults asserted below (200, 50, 100, 5, 10, 0, 0, 15, 5) match, in this
    ''' order, the width, height, depth, thickness, finger, extra, clearance, the fixed 15 and the
    ''' font size that Host.Generate passes to Box_Auto.
    ''' </summary>
    Private Shared ReadOnly ValueNames As String() = {"NumericUpDown_Largeur", "NumericUpDown_Hauteur", "NumericUpDown_Profondeur",
        "NumericUpDown_Epaisseur", "NumericUpDown_L_Tenon", "NumericUpDown_S_Tenon", "NumericUpDown_Jeu_Tenon", "NumericUpDown_Space", "NumericUpDown_fontsize"}

    ''' <summary>
    ''' Reads every control in one call on the host's thread, so all the values come from the window
    ''' at a single moment.
    ''' </summary>
    Private Shared Function Values(ByVal tool As Form) As Decimal()
        Return Ui(Function() ValueNames.Select(Function(name) Find(Of NumericUpDown)(tool, name).Value).ToArray())
    End Function

    <Fact>
    Public Sub LoadingThePlugInAddsBoxAutoToThePluginsMenu()
        ' Host.Start calls InitPlugin once for each exported type in each plug-in library. A
        ' single "Box Auto" item therefore shows that the plug-in added its entry only once.
        Assert.Equal({"Box Auto"}, Ui(Function() CamBamUI.MainUI.Menus.mnuPlugins.DropDownItems.Cast(Of ToolStripItem).Select(Function(i) i.Text).ToArray()))
    End Sub

    <Fact>
    Public Sub BoxAutoOpensOneToolWindowOwnedByTheMainWindow()
        Dim tool = OpenToolWindow()
        Assert.Equal("Box Auto Plugin", Ui(Function() tool.Text))
        Assert.Same(Window, Ui(Function() tool.Owner))
        ' A second click while the window is open must not open another one. The count is taken
        ' after the click has returned on the host's thread.
        ClickBoxAuto()
        Assert.Single(Ui(Function() ToolWindows()))
        Ui(Sub() tool.Close())
    End Sub

    <Fact>
    Public Sub BoxAutoRefusesAModifiedDrawing()
        ' Open tool windows are closed first, so the empty list asserted at the end can only mean
        ' that the click opened none.
        Ui(Sub()
               For Each open In ToolWindows()
                   open.Close()
               Next
           End Sub)
        ' Generate adds entities, and each addition through EntityList marks the drawing modified.
        ' That is the state in which the click must be refused.
        Generate()
        ' MessageShownBy only begins the click without waiting for it, because the message box
        ' blocks the host's thread until it is closed.
        Assert.Equal("Current file is not saved, save it and retry", MessageShownBy(AddressOf ClickBoxAuto))
        Assert.Empty(Ui(Function() ToolWindows()))
    End Sub

    <Fact>
    Public Sub TheToolWindowStartsWithTheDefaultsAndShowsTheVersion()
        ' OpenToolWindow deletes the saved settings unless asked to keep them, so these are the
        ' window's own defaults.
        Dim tool = OpenToolWindow()
        Assert.Equal(New Decimal() {200, 50, 100, 5, 10, 0, 0, 15, 5}, Values(tool))
        Assert.Equal(New Point(100, 50), Ui(Function() tool.Location))
        Assert.Equal("BoxAuto - V 1.0.0", Ui(Function() Find(Of Label)(tool, "Label_version").Text))
        Ui(Sub() tool.Close())
    End Sub

    <Fact>
    Public Sub CloseClosesTheWindowAndTheNextStartRestoresItsValuesAndPlace()
        Dim tool = OpenToolWindow()
        ' Every entry differs from its default. Each value seen after the next start must
        ' therefore come from the stored settings, not from the defaults.
        Dim entered = New Decimal() {150, 60, 80, 4, 8, 0.5D, 0.1D, 20, 3}
        Ui(Sub()
               For i = 0 To ValueNames.Length - 1
                   Find(Of NumericUpDown)(tool, ValueNames(i)).Value = entered(i)
               Next
               tool.Location = New Point(130, 90)
           End Sub)
        Ui(Sub() Find(Of Button)(tool, "Button_Fermer").PerformClick())
        Assert.Empty(Ui(Function() ToolWindows()))

        ' saved:=True keeps the settings that the close stored. NewFile leaves the drawing
        ' unmodified, so the click is accepted.
        tool = OpenToolWindow(saved:=True)
        Assert.Equal(entered, Values(tool))
        Assert.Equal(New Point(130, 90), Ui(Function() tool.Location))
        Ui(Sub() tool.Close())
    End Sub

    ''' <summary>
    ''' A drawing edited since the tool window opened is kept until it is saved.
    ''' </summary>
    <Fact>
    Public Sub GenerateDrawsTheBoxInTheMainView()
        Dim tool = OpenToolWindow()
        Dim generate As Action = Sub() Find(Of Button)(tool, "Button_Valid").PerformClick()
        ' Edits the drawing after the window opened, which sets Modified to True again. The next
        ' generate is then refused and leaves the layer in place.
        Ui(Sub() Drawing.CreateLayer("Edited"))
        Assert.Equal("Current file is not saved, save it and retry", MessageShownBy(generate))
        Assert.True(Ui(Function() Drawing.Layers.Contains("Edited")))
        Ui(Sub() Drawing.Modified = False) ' as a save leaves it
        Ui(Sub() Find(Of NumericUpDown)(tool, "NumericUpDown_Largeur").Value = 180)
        Ui(generate)
        ' Panel 2 is the bottom, width by depth. The new width of 180 replaces the default 200.
        Assert.Equal("0 0 180 100", Extents(Outlines("Box")(2)))
        Ui(Sub() tool.Close())
    End Sub

    <Fact>
    Public Sub AutomaticDrawsAtOnceAndAgainOnEachChange()
        Dim tool = OpenToolWindow()
        ' Checking Auto draws at once: the three panels of the default closed box appear before
        ' any value changes, and Valid stays disabled while Auto is checked.
        Ui(Sub() Find(Of CheckBox)(tool, "CheckBox_Auto").Checked = True)
        Assert.False(Ui(Function() Find(Of Button)(tool, "Button_Valid").Enabled))
        Assert.Equal(3, Outlines("Box").Count)
        Ui(Sub() Find(Of NumericUpDown)(tool, "NumericUpDown_Profondeur").Value = 90)
        Assert.Equal("0 0 200 90", Extents(Outlines("Box")(2)))
        ' Index 3, the sliding-cover box, draws five panels, as in GenerateTests.
        Ui(Sub() Find(Of ComboBox)(tool, "ComboBox_Type_Boite").SelectedIndex = 3)
        Assert.Equal(5, Outlines("Box").Count)
        Ui(Sub() Find(Of CheckBox)(tool, "CheckBox_Comment").Checked = True)
        ' With comments on, there is one label for each of the five panels.
        Assert.Equal(5, Layer("Box_comment").Count)
        Ui(Sub() Find(Of CheckBox)(tool, "CheckBox_Auto").Checked = False)
        Assert.True(Ui(Function() Find(Of Button)(tool, "Button_Valid").Enabled))
        Ui(Sub() tool.Close())
    End Sub

    ''' <summary>
    ''' The open box and the frame show their options, the first one picked; the closed box hides
    ''' the list, and the sliding-cover box fills it but keeps it hidden.
    ''' </summary>
    <Theory>
    <InlineData(0, False, "")>
    <InlineData(1, True, "Classic front|Reduced front")>
    <InlineData(2, True, "Without cover|With cover|Odd")>
    <InlineData(3, False, "Couvercle Simple|Couvercle Rainuré")>
    Public Sub EachBoxTypeFillsAndShowsItsOptions(ByVal type As Integer, ByVal shown As Boolean, ByVal options As String)
        Dim tool = OpenToolWindow()
        Ui(Sub() Find(Of ComboBox)(tool, "ComboBox_Type_Boite").SelectedIndex = type)
        Dim list = Ui(Function() Find(Of ComboBox)(tool, "ComboBox_Option"))
        Assert.Equal(shown, Ui(Function() list.Visible))
        Assert.Equal(shown, Ui(Function() Find(Of Label)(tool, "Label_Option").Visible))
        Assert.Equal(options, Ui(Function() String.Join("|", list.Items.Cast(Of String))))
        ' Appending "" turns a missing selection into "". The closed box's empty list then matches
        ' the first part of "".Split, which is "".
        Assert.Equal(options.Split("|"c)(0), Ui(Function() list.SelectedItem & ""))
        Ui(Sub() tool.Close())
    End Sub
End Class
