' Stands in for the CAD/CAM host program: the point type its drawing API takes.

Namespace CamBam.Geom

    ''' <summary>
    ''' A value type, so that a polyline keeps its own copy of each point it is given.
    ''' </summary>
    Public Structure Point3F
        Public X As Double
        Public Y As Double
        Public Z As Double

        Public Sub New(ByVal x As Double, ByVal y As Double, ByVal z As Double)
            Me.X = x
            Me.Y = y
            Me.Z = z
        End Sub
    End Structure

End Namespace
