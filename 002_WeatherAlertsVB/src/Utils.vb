' Holds a shared drawing helper that builds a rounded-rectangle outline; the private constructor
' stops the class from being instantiated.
Option Explicit On 
Imports System.Drawing.Drawing2D
Imports System.Windows.Forms

Public NotInheritable Class Utils
    Private Sub New()
    End Sub

    ''' <summary>
    ''' Goes clockwise from the top edge. Each side is inset by radius at both ends, and each corner
    ''' is a 90-degree arc in a 2*radius square. For rect 0,0,200,100 and radius 15, the top line
    ''' runs x=15..185 and the top-right arc sits at x=170. The caller must dispose the returned
    ''' path.
    ''' </summary>
    Public Shared Function CreateRoundedRectPath(ByVal rect As System.Drawing.Rectangle, ByVal radius As Integer) As System.Drawing.Drawing2D.GraphicsPath
        Dim graphPath As System.Drawing.Drawing2D.GraphicsPath = New GraphicsPath

        graphPath.AddLine(rect.Left + radius, rect.Top, rect.Right - radius, rect.Top)
        graphPath.AddArc(rect.Right - 2 * radius, rect.Top, radius * 2, radius * 2, 270, 90)
        graphPath.AddLine(rect.Right, rect.Top + radius, rect.Right, rect.Bottom - radius)
        graphPath.AddArc(rect.Right - radius * 2, rect.Bottom - radius * 2, radius * 2, radius * 2, 0, 90)
        graphPath.AddLine(rect.Right - 2 * radius, rect.Bottom, rect.Left + radius, rect.Bottom)
        graphPath.AddArc(rect.Left, rect.Bottom - 2 * radius, 2 * radius, 2 * radius, 90, 90)
        graphPath.AddLine(rect.Left, rect.Bottom - radius, rect.Left, rect.Top + radius)
        graphPath.AddArc(rect.Left, rect.Top, 2 * radius, 2 * radius, 180, 90)

        Return graphPath
    End Function
End Class
