Imports System.Drawing.Drawing2D

Namespace Control
    ''' <summary>
    ''' Panel framed by a border in BorderColor, with rounded corners unless EdgesSquare, filled
    ''' with RegionColor.
    ''' </summary>
    Public Class WICPanel
        Inherits Panel

#Region " Fields "
        Private _borderColor As Color = Color.LightGray
        Private _edgesSquare As Boolean
        Private _regionColor As Color = Color.Transparent
#End Region

        ''' <summary>Creates the panel; it repaints its frame when resized.</summary>
        Public Sub New()
            MyBase.New()
            ResizeRedraw = True
            DoubleBuffered = True
        End Sub

#Region " Properties "
        ''' <summary>Colour of the frame.</summary>
        Public Property BorderColor() As Color
            Get
                Return _borderColor
            End Get
            Set(ByVal value As Color)
                _borderColor = value
                Invalidate()
            End Set
        End Property

        ''' <summary>True for square corners, False for rounded ones.</summary>
        Public Property EdgesSquare() As Boolean
            Get
                Return _edgesSquare
            End Get
            Set(ByVal value As Boolean)
                _edgesSquare = value
                Invalidate()
            End Set
        End Property

        ''' <summary>Colour inside the frame; Transparent leaves the background as it is.</summary>
        Public Property RegionColor() As Color
            Get
                Return _regionColor
            End Get
            Set(ByVal value As Color)
                _regionColor = value
                Invalidate()
            End Set
        End Property

        ''' <summary>Read-only flag set by the designers; kept, with no effect on the panel.</summary>
        Public Property [ReadOnly]() As Boolean

        ''' <summary>Read-only flag set by the designers; kept, with no effect on the panel.</summary>
        Public Property MyReadOnly() As Boolean
#End Region

        ''' <summary>Fills the region and draws the frame.</summary>
        Protected Overrides Sub OnPaint(ByVal e As PaintEventArgs)
            MyBase.OnPaint(e)
            Dim bounds As New Rectangle(0, 0, Width - 1, Height - 1)
            Using path As New GraphicsPath()
                If _edgesSquare Then
                    path.AddRectangle(bounds)
                Else
                    Const diameter As Integer = 10
                    path.AddArc(bounds.Left, bounds.Top, diameter, diameter, 180, 90)
                    path.AddArc(bounds.Right - diameter, bounds.Top, diameter, diameter, 270, 90)
                    path.AddArc(bounds.Right - diameter, bounds.Bottom - diameter, diameter, diameter, 0, 90)
                    path.AddArc(bounds.Left, bounds.Bottom - diameter, diameter, diameter, 90, 90)
                    path.CloseFigure()
                End If
                e.Graphics.SmoothingMode = SmoothingMode.AntiAlias
                If _regionColor.A > 0 Then
                    Using brush As New SolidBrush(_regionColor)
                        e.Graphics.FillPath(brush, path)
                    End Using
                End If
                Using pen As New Pen(_borderColor)
                    e.Graphics.DrawPath(pen, path)
                End Using
            End Using
        End Sub
    End Class
End Namespace
