' Stands in for the CAD/CAM host program: its UI object, main window and drawing view.

Imports System.Drawing
Imports System.Windows.Forms
Imports CamBam.CAD

Namespace CamBam.UI

    Public Class CamBamUI
        Public Shared Property MainUI As CamBamUI
        Public ReadOnly Property Menus As New Menus
        Public Property ActiveView As DrawingView
    End Class

    Public Class Menus
        Public ReadOnly mnuPlugins As New ToolStripMenuItem("Plugins")
    End Class

    ''' <summary>
    ''' The main window: the menus, the drawing view and the log.
    ''' </summary>
    Public Class MainWindow
        Inherits Form

        Private ReadOnly View As New DrawingView
        Public ReadOnly Log As New TextBox

        Public Sub New(ByVal ui As CamBamUI)
            Text = "CAD/CAM host (stand-in)"
            ClientSize = New Size(900, 650)
            Dim menu As New MenuStrip
            menu.Items.Add(ui.Menus.mnuPlugins)
            Log.Multiline = True
            Log.ReadOnly = True
            Log.ScrollBars = ScrollBars.Vertical
            Log.Dock = DockStyle.Bottom
            Log.Height = 130
            View.Dock = DockStyle.Fill
            Controls.Add(View)
            Controls.Add(Log)
            Controls.Add(menu)
            MainMenuStrip = menu
            ui.ActiveView = View
        End Sub
    End Class

    Public Class DrawingTree
        Private ReadOnly View As DrawingView

        Friend Sub New(ByVal view As DrawingView)
            Me.View = view
        End Sub

        ''' <summary>
        ''' In this stub, reloading the tree only repaints the drawing view, since the stub has no
        ''' tree control. CamBam's drawing tree is a panel that lists the drawing's layers and
        ''' entities.
        ''' </summary>
        Public Sub ReloadTree()
            View.RefreshView()
        End Sub
    End Class

    ''' <summary>
    ''' Draws the current drawing: each layer's polylines in the layer's colour, and its texts.
    ''' Drawing units map to pixels by Zoom, with Y upwards from the bottom left corner.
    ''' </summary>
    Public Class DrawingView
        Inherits Control

        Public ReadOnly Property CADFile As New CADFile
        Public ReadOnly Property DrawingTree As New DrawingTree(Me)
        Private Zoom As Double = 1
        Private Left0, Bottom0 As Double
        Private Const Border As Integer = 10

        Public Sub New()
            BackColor = Color.Black
            DoubleBuffered = True
        End Sub

        Public Sub RefreshView()
            Invalidate()
        End Sub

        Public Sub ZoomToFit()
            Dim xs, ys As New List(Of Double)
            For Each layer As Layer In CADFile.Layers
                For Each entity As Entity In layer.Entities
                    If TypeOf entity Is Polyline Then
                        For Each point In CType(entity, Polyline).Points
                            xs.Add(point.X)
                            ys.Add(point.Y)
                        Next
                    Else
                        ' A text's lines are drawn at its height, rightwards and downwards from P1:
                        ' measured at 100 pixels, then scaled to that height.
                        Dim text = CType(entity, MText)
                        Using graphics = CreateGraphics(), font As New Font(text.Font, 100, GraphicsUnit.Pixel)
                            Dim size = graphics.MeasureString(text.Text, font)
                            xs.AddRange({text.P1.X, text.P1.X + size.Width * text.Height / 100})
                            ys.AddRange({text.P1.Y, text.P1.Y - size.Height * text.Height / 100})
                        End Using
                    End If
                Next
            Next
            If xs.Count = 0 Then Exit Sub
            Left0 = xs.Min
            Bottom0 = ys.Min
            Zoom = Math.Min((Width - 2 * Border) / Math.Max(xs.Max - Left0, 1), (Height - 2 * Border) / Math.Max(ys.Max - Bottom0, 1))
            RefreshView()
        End Sub

        Private Function ToScreen(ByVal x As Double, ByVal y As Double) As PointF
            Return New PointF(CSng(Border + (x - Left0) * Zoom), CSng(Height - Border - (y - Bottom0) * Zoom))
        End Function

        Protected Overrides Sub OnPaint(ByVal e As PaintEventArgs)
            MyBase.OnPaint(e)
            For Each layer As Layer In CADFile.Layers
                Using pen As New Pen(layer.Color), brush As New SolidBrush(layer.Color)
                    For Each entity As Entity In layer.Entities
                        If TypeOf entity Is Polyline Then
                            Dim line = CType(entity, Polyline)
                            Dim points = line.Points.Select(Function(p) ToScreen(p.X, p.Y)).ToArray()
                            If points.Length < 2 Then Continue For
                            If line.Closed Then e.Graphics.DrawPolygon(pen, points) Else e.Graphics.DrawLines(pen, points)
                        Else
                            Dim text = CType(entity, MText)
                            Using font As New Font(text.Font, CSng(Math.Max(text.Height * Zoom, 1)), GraphicsUnit.Pixel)
                                e.Graphics.DrawString(text.Text, font, brush, ToScreen(text.P1.X, text.P1.Y))
                            End Using
                        End If
                    Next
                End Using
            Next
        End Sub
    End Class

End Namespace
