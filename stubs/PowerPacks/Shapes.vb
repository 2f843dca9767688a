' STAND-IN for the Visual Basic Power Packs shapes (Microsoft.VisualBasic.PowerPacks), which are not
' to be had here. It holds only what FrmMain.Designer.vb calls: ShapeContainer, Shape and LineShape.
' The container stays hidden so that it neither hides nor blocks the controls under it; it draws its
' shapes on its parent's surface instead.

''' <summary>
''' A shape drawn by its <see cref="ShapeContainer"/>
''' </summary>
Public MustInherit Class Shape
    Public Property Name As String

    ''' <summary>
    ''' Draw the shape; coordinates are relative to the container, which sits at p_o_offset
    ''' </summary>
    Friend MustOverride Sub Draw(ByVal p_o_graphics As Graphics, ByVal p_o_offset As Point)

    ''' <summary>
    ''' Follow the scaling of the container (the form's automatic scaling)
    ''' </summary>
    Friend MustOverride Sub Scale(ByVal p_o_factor As SizeF)
End Class

''' <summary>
''' A straight line from (X1, Y1) to (X2, Y2)
''' </summary>
Public Class LineShape
    Inherits Shape

    Public Property X1 As Integer
    Public Property Y1 As Integer
    Public Property X2 As Integer
    Public Property Y2 As Integer

    Friend Overrides Sub Draw(ByVal p_o_graphics As Graphics, ByVal p_o_offset As Point)
        p_o_graphics.DrawLine(SystemPens.WindowText, p_o_offset.X + X1, p_o_offset.Y + Y1, p_o_offset.X + X2, p_o_offset.Y + Y2)
    End Sub

    Friend Overrides Sub Scale(ByVal p_o_factor As SizeF)
        X1 = CInt(X1 * p_o_factor.Width)
        X2 = CInt(X2 * p_o_factor.Width)
        Y1 = CInt(Y1 * p_o_factor.Height)
        Y2 = CInt(Y2 * p_o_factor.Height)
    End Sub
End Class

''' <summary>
''' Holds shapes and draws them on the control it is added to
''' </summary>
Public Class ShapeContainer
    Inherits Control

    Public ReadOnly Property Shapes As New List(Of Shape)

    Public Sub New()
        MyBase.New()
        Me.Visible = False
    End Sub

    Protected Overrides Sub OnParentChanged(ByVal e As EventArgs)
        MyBase.OnParentChanged(e)
        If Me.Parent IsNot Nothing Then
            AddHandler Me.Parent.Paint, AddressOf Me.ParentPaint
            Me.Parent.Invalidate()
        End If
    End Sub

    Protected Overrides Sub ScaleControl(ByVal factor As SizeF, ByVal specified As BoundsSpecified)
        MyBase.ScaleControl(factor, specified)
        For Each m_o_shape As Shape In Me.Shapes
            m_o_shape.Scale(factor)
        Next
    End Sub

    Private Sub ParentPaint(ByVal sender As Object, ByVal e As PaintEventArgs)
        For Each m_o_shape As Shape In Me.Shapes
            m_o_shape.Draw(e.Graphics, Me.Location)
        Next
    End Sub
End Class
