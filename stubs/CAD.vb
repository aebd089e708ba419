' Stands in for the CAD/CAM host program: the drawing, its layers and the entities they hold.

Imports System.Collections.ObjectModel
Imports CamBam.Geom

Namespace CamBam.CAD

    Public MustInherit Class Entity
        ''' <summary>
        ''' Moves the entity itself, so the view and every reader see the moved position.
        ''' </summary>
        Public ReadOnly Property Transform As New Transform(Me)

        Friend MustOverride Sub Move(ByVal dx As Double, ByVal dy As Double, ByVal dz As Double)
    End Class

    Public Class Transform
        Private ReadOnly Owner As Entity

        Friend Sub New(ByVal owner As Entity)
            Me.Owner = owner
        End Sub

        Public Sub Translate(ByVal dx As Double, ByVal dy As Double, ByVal dz As Double)
            Owner.Move(dx, dy, dz)
        End Sub
    End Class

    Public Class Polyline
        Inherits Entity

        Public Property Closed As Boolean
        Public ReadOnly Property Points As New List(Of Point3F)

        Public Sub Add(ByVal point As Point3F, ByVal bulge As Double)
            Points.Add(point)
        End Sub

        ''' <summary>
        ''' Removes each point closer than tolerance to the point kept before it, and the last
        ''' point when the polyline is closed and it lies that close to the first. Returns True when
        ''' any point was removed.
        ''' </summary>
        Public Function RemoveDuplicatePoints(ByVal tolerance As Double) As Boolean
            Dim count As Integer = Points.Count
            Dim i As Integer = 1
            While i < Points.Count
                If Distance(Points(i), Points(i - 1)) < tolerance Then
                    Points.RemoveAt(i)
                Else
                    i += 1
                End If
            End While
            If Closed And Points.Count > 1 Then
                If Distance(Points(Points.Count - 1), Points(0)) < tolerance Then Points.RemoveAt(Points.Count - 1)
            End If
            Return Points.Count < count
        End Function

        Private Shared Function Distance(ByVal a As Point3F, ByVal b As Point3F) As Double
            Return Math.Sqrt((a.X - b.X) ^ 2 + (a.Y - b.Y) ^ 2 + (a.Z - b.Z) ^ 2)
        End Function

        Friend Overrides Sub Move(ByVal dx As Double, ByVal dy As Double, ByVal dz As Double)
            For i As Integer = 0 To Points.Count - 1
                Points(i) = New Point3F(Points(i).X + dx, Points(i).Y + dy, Points(i).Z + dz)
            Next
        End Sub
    End Class

    Public Class MText
        Inherits Entity

        Public Property P1 As Point3F
        Public Property Height As Double
        Public Property Font As String
        Public Property Text As String

        Friend Overrides Sub Move(ByVal dx As Double, ByVal dy As Double, ByVal dz As Double)
            P1 = New Point3F(P1.X + dx, P1.Y + dy, P1.Z + dz)
        End Sub
    End Class

    Public Class Layer
        Public ReadOnly Property Name As String
        Public Property Color As System.Drawing.Color
        Public ReadOnly Property Entities As EntityList

        Friend Sub New(ByVal name As String, ByVal file As CADFile)
            Me.Name = name
            Entities = New EntityList(file)
        End Sub
    End Class

    ''' <summary>
    ''' A layer's entities in the order they were added; each addition marks the drawing modified.
    ''' </summary>
    Public Class EntityList
        Inherits Collection(Of Entity)

        Private ReadOnly File As CADFile

        Friend Sub New(ByVal file As CADFile)
            Me.File = file
        End Sub

        Protected Overrides Sub InsertItem(ByVal index As Integer, ByVal item As Entity)
            MyBase.InsertItem(index, item)
            File.Modified = True
        End Sub
    End Class

    Public Class LayerList
        Inherits KeyedCollection(Of String, Layer)

        Protected Overrides Function GetKeyForItem(ByVal item As Layer) As String
            Return item.Name
        End Function
    End Class

    Public Class CADFile
        Public Property Modified As Boolean
        Public ReadOnly Property Layers As New LayerList

        Public Function CreateLayer(ByVal name As String) As Layer
            Dim created As New Layer(name, Me)
            Layers.Add(created)
            Modified = True
            Return created
        End Function

        Public Function NewFile() As Boolean
            Layers.Clear()
            Modified = False
            Return True
        End Function
    End Class

End Namespace
