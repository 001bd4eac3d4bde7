Imports System.Drawing.Drawing2D

''' <summary>
''' Outlines for the borderless forms: the rounded form is clipped to the region built here.
''' </summary>
Public Class Shape

    ''' <summary>
    ''' The corners that stay square; None rounds all four.
    ''' </summary>
    Public Enum Corner
        None = 0
    End Enum

    ''' <summary>
    ''' Returns the region of a rectangle of the given size whose corners are rounded with the given radius.
    ''' </summary>
    Public Shared Function RoundedRegion(ByVal size As Size, ByVal radius As Integer, ByVal squareCorners As Corner) As Region
        Dim diameter As Integer = radius * 2
        Using outline As New GraphicsPath
            outline.AddArc(0, 0, diameter, diameter, 180, 90)
            outline.AddArc(size.Width - diameter, 0, diameter, diameter, 270, 90)
            outline.AddArc(size.Width - diameter, size.Height - diameter, diameter, diameter, 0, 90)
            outline.AddArc(0, size.Height - diameter, diameter, diameter, 90, 90)
            outline.CloseFigure()
            Return New Region(outline)
        End Using
    End Function

End Class
