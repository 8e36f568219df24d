Imports System.Drawing.Drawing2D
''' <summary>
''' Draws a rectangle with round corners.
''' </summary>
''' <remarks></remarks>
Public Class RoundRect
#Region " Public Shared Function "
    ''' <summary>
    ''' Get a GraphicsPath to draw the rectangle which its all corners have round shape.
    ''' </summary>
    ''' <param name="baseRect">The base rectangle.</param>
    ''' <param name="allCorners">The corners radius.</param>
    ''' <returns>The GraphicsPath for the rectangle.</returns>
    ''' <remarks></remarks>
    Public Overloads Shared Function GetPath(ByVal baseRect As RectangleF, ByVal allCorners As Integer) As GraphicsPath
        ' We'll be optimists 
        Dim theResult As GraphicsPath = New GraphicsPath()
        ' For shortness. 
        With theResult
            ' Handle special case of no rounds. 
            If allCorners = 0 Then
                ' Just add rectangle. 
                .AddRectangle(baseRect)
            Else
                ' We will use arcs to make round corners.
                Dim corner As RectangleF = New RectangleF(baseRect.Location, New SizeF(allCorners * 2, allCorners * 2))
                ' Corners are added clockwise from top-left (180 to 270 degrees); the path joins
                ' each arc to the previous one with a straight edge.
                .AddArc(corner, 180, 90)
                ' Same box moved to the top-right corner. Example: X 0, width 100, radius 10 gives
                ' a 20x20 box at X 80.
                corner.X = baseRect.Right - (allCorners * 2)
                .AddArc(corner, 270, 90)
                ' X stays at the right, so moving Y to Bottom minus 2r gives the bottom-right box.
                corner.Y = baseRect.Bottom - (allCorners * 2)
                .AddArc(corner, 0, 90)
                ' Y stays at the bottom, so resetting X gives the bottom-left box; CloseFigure
                ' then draws the left edge.
                corner.X = baseRect.Left
                .AddArc(corner, 90, 90)
            End If
            ' Make it a solid. 
            .CloseFigure()
        End With
        ' Done. Return the result. 
        Return theResult
    End Function

    ''' <summary>
    ''' Get a GraphicsPath to draw the rectangle which its every corners may have different shape.
    ''' </summary>
    ''' <param name="baseRect">The base rectangle.</param>
    ''' <param name="topLeft">The corner radius for top-left corner.</param>
    ''' <param name="topRight">The corner radius for top-right corner.</param>
    ''' <param name="bottomRight">The corner radius for bottom-right corner.</param>
    ''' <param name="bottomLeft">The corner radius for bottom-left corner.</param>
    ''' <returns>The GraphicsPath fro the rectangle.</returns>
    ''' <remarks></remarks>
    Public Overloads Shared Function GetPath(ByVal baseRect As RectangleF, ByVal topLeft As Integer, _
          ByVal topRight As Integer, ByVal bottomRight As Integer, ByVal bottomLeft As Integer) As GraphicsPath
        ' Corners are handled clockwise from top-left. Each segment joins the previous one, so
        ' this order sets the outline.
        Dim theResult As GraphicsPath = New GraphicsPath()
        If topLeft = 0 Then
            ' A zero-length line at the corner point puts the square corner into the path, so the
            ' next segment starts there.
            theResult.AddLine(baseRect.X, baseRect.Y, baseRect.X, baseRect.Y)
        Else
            Dim corner As RectangleF = New RectangleF(baseRect.Location, New SizeF(topLeft * 2, topLeft * 2))
            theResult.AddArc(corner, 180, 90)
        End If
        If topRight = 0 Then
            ' Starts where the top-left arc ends (X plus its radius) and runs to the top-right
            ' corner.
            theResult.AddLine(baseRect.X + topLeft, baseRect.Y, baseRect.Right - topRight, baseRect.Top)
        Else
            Dim corner As RectangleF = New RectangleF(baseRect.Location, New SizeF(topRight * 2, topRight * 2))
            ' Each corner box starts at the base location and is then moved, so only the changed
            ' coordinates differ.
            corner.X = baseRect.Right - (topRight * 2)
            theResult.AddArc(corner, 270, 90)
        End If
        If bottomRight = 0 Then
            theResult.AddLine(baseRect.Right, baseRect.Top + topRight, baseRect.Right, baseRect.Bottom - bottomRight)
        Else
            Dim corner As RectangleF = New RectangleF(baseRect.Location, New SizeF(bottomRight * 2, bottomRight * 2))
            corner.Y = baseRect.Bottom - (bottomRight * 2)
            corner.X = baseRect.Right - (bottomRight * 2)
            theResult.AddArc(corner, 0, 90)
        End If
        If bottomLeft = 0 Then
            theResult.AddLine(baseRect.Right - bottomRight, baseRect.Bottom, baseRect.X - bottomLeft, baseRect.Bottom)
        Else
            Dim corner As RectangleF = New RectangleF(baseRect.Location, New SizeF(bottomLeft * 2, bottomLeft * 2))
            corner.Y = baseRect.Bottom - (bottomLeft * 2)
            theResult.AddArc(corner, 90, 90)
        End If
        ' Closes the last edge back to the first point so the path can be filled.
        theResult.CloseFigure()
        Return theResult
    End Function
#End Region
End Class
