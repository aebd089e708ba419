Imports CamBam.CAD
Imports Xunit

''' <summary>
''' Generate: Box_Auto replaces the drawing with the box's panels, as the tool window calls it.
''' </summary>
Public Class GenerateTests
    <Fact>
    Public Sub ClosedBoxWithTheToolWindowDefaults()
        Generate()
        Assert.Equal("0 115 200 165 | 215 0 265 100 | 0 0 200 100", Extents("Box"))
        Assert.All(Outlines("Box"), Sub(line) Assert.True(line.Closed))
    End Sub

    ''' <summary>
    ''' The panels in drawing order, and how many fingers the front's top edge has: the closed box
    ''' alone has a lid to join there.
    ''' </summary>
    <Theory>
    <InlineData(1, 0, "0 115 200 165 | 215 0 265 100 | 0 0 200 100")>
    <InlineData(1, 1, "0 115 200 165 | 0 180 200 210 | 215 0 265 100 | 280 0 330 100 | 0 0 200 100")>
    <InlineData(2, 0, "0 115 200 165 | 0 0 50 100")>
    <InlineData(2, 1, "0 115 200 165 | 215 0 265 100")>
    <InlineData(2, 2, "0 115 200 165")>
    <InlineData(3, 0, "0 115 200 165 | 0 180 200 230 | 215 0 265 100 | 280 0 325 100 | 0 0 200 100")>
    Public Sub EachTypeAndOptionLaysOutItsPanels(ByVal type As Integer, ByVal boxOption As Integer, ByVal panels As String)
        Generate(type:=type, boxOption:=boxOption)
        Assert.Equal(panels, Extents("Box"))
        Assert.All(Outlines("Box"), Sub(line) Assert.True(line.Closed))
        Assert.Single(Fingers(Outlines("Box")(0), "top", 0))
    End Sub

    <Fact>
    Public Sub FrameWithCoverHasItsTopAtTheOrigin()
        Generate(type:=2, boxOption:=1, comments:=True)
        Assert.Equal("0 0 200 100", Extents("Box_top"))
        Assert.Equal("Top ", CType(Layer("Box_top_comment").Single(), MText).Text)
    End Sub

    <Fact>
    Public Sub SlidingCoverBoxHasItsLimitLinesAndCover()
        Generate(type:=3, comments:=True)
        Assert.Equal("0 160 200 160 | 0 225 200 225", Extents("Box_limit_int"))
        Assert.Equal("215 115 410 210", Extents("Box_slide"))
        Assert.Equal("215 207.5 410 207.5 | 215 117.5 410 117.5", Extents("Box_slide_limit_int"))
        Assert.All(Outlines("Box_limit_int").Concat(Outlines("Box_slide_limit_int")), Sub(line) Assert.False(line.Closed))
        Assert.Equal("Sliding cover", CType(Layer("Box_slide_comment").Single(), MText).Text)

        ' The reduced side is lowered by the whole thickness, down to the cover's groove.
        Generate(type:=3, thickness:=4.5)
        Assert.Equal("280 0 325.5 100", Extents(Outlines("Box")(3)))
    End Sub

    ''' <summary>
    ''' Inside sizes grow by two thicknesses in width and depth, and in height by two for closed
    ''' and sliding boxes, one for open boxes and none for frames. The front shows all three: its
    ''' width, its height and, through its place above the bottom, the depth.
    ''' </summary>
    <Theory>
    <InlineData(0, "0 125 210 185")>
    <InlineData(1, "0 125 210 180")>
    <InlineData(2, "0 125 210 175")>
    Public Sub InsideSizesBecomeOutsideSizes(ByVal type As Integer, ByVal front As String)
        Generate(type:=type, inside:=1)
        Assert.Equal(front, Extents(Outlines("Box")(0)))
    End Sub

    <Fact>
    Public Sub CommentsLabelEachPanelAndSumUpTheParameters()
        Generate(comments:=True, fontSize:=7)
        Dim labels = Layer("Box_comment").Cast(Of MText).ToList()
        Assert.Equal({"Front", "Side", "Bottom "}, labels.Select(Function(t) t.Text))
        Assert.Equal({"100 140", "240 50", "100 50"}, labels.Select(Function(t) t.P1.X & " " & t.P1.Y))
        Dim summary = CType(Layer("Box_param").Single(), MText)
        Assert.StartsWith("Box Auto Plugin" & vbCrLf & vbCrLf & "Closed box" & vbCrLf & "External dimensions" & vbCrLf & "Height = 50 ", summary.Text)
        Assert.All(labels.Append(summary), Sub(t) Assert.Equal(7, t.Height))
    End Sub

    ''' <summary>
    ''' Clearance 0.2 narrows each finger to 9.8 and widens each slot to 10.2; extra length 0.5
    ''' lengthens the fingers past the nominal outline, which Show unmodified draws on Boxn.
    ''' </summary>
    <Fact>
    Public Sub ClearanceAndExtraLengthShapeTheFingersAndShowUnmodifiedKeepsTheNominal()
        Generate(extra:=0.5, clearance:=0.2, showUnmodified:=True)
        Assert.Equal("-0.5 114.5 200.5 165.5 | 214.5 -0.5 265.5 100.5 | -0.5 -0.5 200.5 100.5", Extents("Box"))
        Dim bottomTop = Fingers(Outlines("Box")(2), "top", 0)
        Assert.Equal({14.9, 25.1, 34.9}, {bottomTop(0)(1), bottomTop(1)(0), bottomTop(1)(1)}.Select(Function(x) Math.Round(x, 3)))
        Assert.Equal("0 115 200 165 | 215 0 265 100 | 0 0 200 100", Extents("Boxn"))

        Generate(type:=3, extra:=0.5, showUnmodified:=True)
        Assert.Equal("0 160 200 160 | 0 225 200 225", Extents("Boxn_limit_int"))

        Generate(extra:=0.5)
        Assert.False(Ui(Function() Drawing.Layers.Contains("Boxn")))

        ' The reduced front's sides keep the nominal fingers up to its height: side 1 along its
        ' top, side 2 along its bottom.
        Dim joint = Function(layer As String, panel As Integer, edge As String, origin As Double) String.Join(" ",
            Fingers(Outlines(layer)(panel), edge, origin).OrderBy(Function(f) f(0)).Select(Function(f) Math.Round(f(0), 3) & "-" & Math.Round(f(1), 3)))
        Generate(type:=1, boxOption:=1, height:=60, extra:=0.2)
        Assert.Equal("15-25", joint("Box", 2, "top", 215))
        Generate(type:=1, boxOption:=1, height:=80, thickness:=3.6, extra:=0.2, showUnmodified:=True)
        Assert.Equal({"15-25 35-45", "15-25 35-45"}, {joint("Box", 3, "bottom", 310), joint("Boxn", 3, "bottom", 310)})
    End Sub

    ''' <summary>
    ''' The count of finger steps along an edge is rounded, made odd, and cut by two when an end
    ''' would be under two thicknesses; the two plain ends share what is left. Seen on the bottom's
    ''' top edge, whose outer stretches are its two ends and every other step.
    ''' </summary>
    <Theory>
    <InlineData(210, 10, 10, 19)>
    <InlineData(200, 10, 15, 17)>
    <InlineData(100, 9, 18.5, 7)>
    Public Sub FingersAreOddInNumberWithEndsOfAtLeastTwoThicknesses(ByVal width As Single, ByVal finger As Single, ByVal plainEnd As Double, ByVal steps As Integer)
        Generate(width:=width, finger:=finger)
        Dim outer = Fingers(Outlines("Box")(2), "top", 0)
        Assert.Equal(plainEnd, outer.First()(1), 3)
        Assert.Equal(width - plainEnd, outer.Last()(0), 3)
        Assert.Equal(steps, 2 * (outer.Count - 2) + 1)
    End Sub

    ''' <summary>
    ''' Along every edge where two panels join, a finger of one falls between two of the other,
    ''' the clearance apart.
    ''' </summary>
    <Fact>
    Public Sub JointsMeetOnTheClosedAndTheSlidingCoverBox()
        Generate()
        Dim box = Outlines("Box")
        AssertJointsMeet(Fingers(box(2), "top", 0), Fingers(box(0), "bottom", 0), 0)
        AssertJointsMeet(Fingers(box(2), "left", 0), Fingers(box(1), "left", 0), 0)
        AssertJointsMeet(Fingers(box(1), "bottom", 215), Fingers(box(0), "left", 115), 0)

        Generate(type:=3, clearance:=0.2)
        box = Outlines("Box")
        AssertJointsMeet(Fingers(box(4), "top", 0), Fingers(box(0), "bottom", 0), 0.2)
        AssertJointsMeet(Fingers(box(4), "left", 0), Fingers(box(2), "left", 0), 0.2)
        AssertJointsMeet(Fingers(box(4), "right", 0), Fingers(box(3), "left", 0), 0.2)
        AssertJointsMeet(Fingers(box(2), "bottom", 215), Fingers(box(0), "left", 115), 0.2)
        AssertJointsMeet(Fingers(box(3), "bottom", 280), Fingers(box(1), "right", 180), 0.2)
        AssertJointsMeet(Fingers(box(3), "top", 280), Fingers(box(0), "right", 115), 0.2)
    End Sub

    ''' <summary>
    ''' Each bad entry logs its own message and leaves the drawing as it was. A zero size is only
    ''' warned of, and is refused by the finger checks that come with it.
    ''' </summary>
    <Theory>
    <InlineData(50, 25, 100, 5, 10, 0, 0, 0, "finger width should be <= 3 times smaller than width")>
    <InlineData(50, 200, 25, 5, 10, 0, 0, 0, "finger width should be <= 3 times smaller than depth")>
    <InlineData(25, 200, 100, 5, 10, 0, 0, 0, "finger width should be <= 3 times smaller than height")>
    <InlineData(30, 200, 100, 5, 10, 0, 0, 1, "finger width should be <= 2 times smaller than reduced height")>
    <InlineData(50, 200, 100, 5, 4, 0, 0, 0, "finger width must be >= thickness")>
    <InlineData(50, 200, 100, 5, 10, 0, 2.6, 0, "finger clearance must be < finger width / 4")>
    <InlineData(50, 200, 100, 5, 10, 0, -2.6, 0, "finger clearance must be < finger width / 4")>
    <InlineData(50, 200, 100, 5, 10, 5.5, 0, 0, "finger extra length must be < thickness")>
    <InlineData(50, 200, 100, 0, 10, 0, 0, 0, "thickness = 0")>
    <InlineData(50, 200, 100, 17, 20, 0, 0, 0, "thickness must be <= 3 times smaller than height")>
    <InlineData(50, 35, 100, 5, 10, 0, 0, 0, "width incompatible with fingers")>
    <InlineData(50, 0, 100, 5, 10, 0, 0, 0, "width must be > 0")>
    Public Sub EachBadEntryIsLoggedAndNothingIsDrawn(ByVal height As Single, ByVal width As Single, ByVal depth As Single, ByVal thickness As Single,
                                                     ByVal finger As Single, ByVal extra As Single, ByVal clearance As Single, ByVal reducedFront As Integer, ByVal message As String)
        Ui(Function() Drawing.NewFile())
        Generate(type:=reducedFront, boxOption:=reducedFront, height:=height, width:=width, depth:=depth, thickness:=thickness, finger:=finger, extra:=extra, clearance:=clearance)
        Assert.Contains("BoxAuto: " & message, LogText())
        Assert.Empty(Ui(Function() Drawing.Layers.ToList()))
    End Sub
End Class
