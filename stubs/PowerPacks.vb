' Stand-in for Microsoft.VisualBasic.PowerPacks, which no package registry serves: only the members that
' the forms' designers use. The container paints the lines that it holds.
Namespace Global.Microsoft.VisualBasic.PowerPacks

    Public MustInherit Class Shape
        Public Property Name As String
    End Class

    Public Class LineShape
        Inherits Shape
        Public Property X1 As Integer
        Public Property Y1 As Integer
        Public Property X2 As Integer
        Public Property Y2 As Integer
    End Class

    Public Class ShapeContainer
        Inherits Control

        Public ReadOnly Property Shapes As New List(Of Shape)

        Protected Overrides Sub OnPaint(ByVal e As PaintEventArgs)
            MyBase.OnPaint(e)
            For Each line In Shapes.OfType(Of LineShape)()
                e.Graphics.DrawLine(SystemPens.ControlText, line.X1, line.Y1, line.X2, line.Y2)
            Next
        End Sub
    End Class

End Namespace
