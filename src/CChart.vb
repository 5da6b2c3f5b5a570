' Draws line and bar charts into a Bitmap with GDI+. A chart starts with DrawCoordinate or
' DrawCoordinate2. Each one replaces the caller's bitmap with a new one of pWidth by pHeight,
' draws the axes and tick labels, and stores the scaling fields. The data methods then draw one
' series per call onto that bitmap and return the colour they used. DrawDataLine reads the scale
' that DrawCoordinate sets (maxY, MaxH), while DrawDataLine2 and DrawDataBar read the scale that
' DrawCoordinate2 sets (DelH, Minimum), so each data method must follow its matching axis method,
' with Maximum, Minimum and Margin set before the axis call.
Imports VB = Microsoft.VisualBasic

Public Class CChart
    Public pHeight As Integer
    Public pWidth As Integer
    ''' <summary>
    ''' Plot area size in pixels, derived by the axis methods from pWidth, pHeight and Margin;
    ''' mHeight is also the y of the horizontal axis.
    ''' </summary>
    Dim mHeight As Integer
    Dim mWidth As Integer
    ''' <summary>
    ''' Scale shared by the axis and data methods: delX is the pixel spacing between points, Yscale
    ''' the tick step of DrawCoordinate, DelH pixels per value unit and DelY the value per tick step
    ''' in DrawCoordinate2, maxY the value span over the plot height, and MaxH the pixels that maxY
    ''' maps to in DrawCoordinate.
    ''' </summary>
    Dim delX As Single
    Dim Yscale As Single
    Dim DelH As Single = 0
    Dim DelY As Single = 0
    Dim maxY As Single
    Dim MaxH As Single
    Public YUnit As New cTitle
    Public XLabel As New cLabel
    ''' <summary>
    ''' Approximate number of labels per axis in DrawCoordinate2; DrawCoordinate uses fixed divisors
    ''' of 5 and 6 instead.
    ''' </summary>
    Public XItemCount As Integer = 5
    Public YItemCount As Integer = 5
    Public Maximum As Single
    Public Minimum As Single = 0
    Public Margin As Integer = 35
    ''' <summary>
    ''' Number of bar series sharing one x slot; DrawDataBar divides the slot width by it.
    ''' </summary>
    Public CountOfSeries As Integer = 1

#Region "Create a Brush with a HSV-Color"

    ''' <summary>
    ''' _IDSeries is the 1-based position of the next bar series within a slot and _DBarX the width
    ''' of one bar.
    ''' </summary>
    Dim _IDSeries As Integer = 1
    Dim _DBarX As Single = 1

    ''' <summary>
    ''' Draws one series as a polyline on the DrawCoordinate scale and returns its colour. Type 0
    ''' uses red; any other type picks a random hue at saturation 0.9 and brightness 250.
    ''' </summary>
    Public Function DrawDataLine(ByRef bmpBuffer As System.Drawing.Bitmap, ByVal Value() As Single, Optional ByVal type As Integer = 0) As Color
        Using gr As Graphics = Graphics.FromImage(bmpBuffer)
            Dim ubValue As Integer = UBound(Value) + 1
            Dim cl As Color
            If type = 0 Then
                cl = Color.Red
            Else
                Dim hue As Single = 350 * Rnd()
                cl = hsv2rgb(hue, 0.9, 250)
            End If
            Dim bColor1 As Pen = New Pen(cl)
            ' Data x positions start at a fixed 40 pixels rather than at Margin; y = mHeight is
            ' the horizontal axis.
            Dim cptCenter As PointF = New PointF(40, mHeight)
            ' Assigning to Integer rounds half to even: 25 values give 3.0, so every third point
            ' gets a marker, while 20 values give 2.5, which rounds to 2. An empty array gives 0,
            ' but then the loop body never runs, so Mod by zero is not reached.
            Dim Interval As Integer = ubValue / 10 + 0.5
            For j As Integer = 1 To ubValue
                ' Each j of 2 or more draws the segment from value j-2 to value j-1, so the first
                ' value appears only as the start of the first segment.
                If j > 1 Then
                    drawPolyline(gr, cptCenter, Value, j, bColor1, False, Interval)
                End If
            Next
            bColor1.Dispose()

            Return cl
        End Using
    End Function

    ''' <summary>
    ''' Same as DrawDataLine but on the DrawCoordinate2 scale, where a value is placed by its
    ''' distance above Minimum times DelH.
    ''' </summary>
    Public Function DrawDataLine2(ByRef bmpBuffer As System.Drawing.Bitmap, ByVal Value() As Single, Optional ByVal type As Integer = 0) As Color
        Using gr As Graphics = Graphics.FromImage(bmpBuffer)
            Dim ubValue As Integer = UBound(Value) + 1
            Dim cl As Color
            If type = 0 Then
                cl = Color.Red
            Else
                Dim hue As Single = 350 * Rnd()
                cl = hsv2rgb(hue, 0.9, 250)
            End If
            Dim bColor1 As Pen = New Pen(cl)

            Dim cptCenter As PointF = New PointF(40, mHeight)
            Dim Interval As Integer = ubValue / 10 + 0.5
            For j As Integer = 1 To ubValue
                If j > 1 Then
                    drawPolyline2(gr, cptCenter, Value, j, bColor1, False, Interval)
                End If
            Next
            bColor1.Dispose()

            Return cl
        End Using
    End Function

    ''' <summary>
    ''' Draws one series as bars on the DrawCoordinate2 scale, one bar per value, beside the bars of
    ''' earlier series in the same slot.
    ''' </summary>
    Public Function DrawDataBar(ByRef bmpBuffer As System.Drawing.Bitmap, ByVal Value() As Single, Optional ByVal type As Integer = 0) As Color
        Using gr As Graphics = Graphics.FromImage(bmpBuffer)
            Dim ubValue As Integer = UBound(Value) + 1
            Dim cl As Color
            If type = 0 Then
                cl = Color.Red
            Else
                Dim hue As Single = 350 * Rnd()
                cl = hsv2rgb(hue, 0.9, 250)
            End If
            Dim bColor1 As Brush = New System.Drawing.SolidBrush(cl)

            Dim cptCenter As PointF = New PointF(40, mHeight)
            Dim Interval As Integer = ubValue / 10 + 0.5
            ' All series together fill 80% of a slot: delX = 20 with CountOfSeries = 2 gives bars
            ' 8 pixels wide.
            _DBarX = delX * 0.8 / CountOfSeries
            ' Each call with index j draws the bar of value j-1, so j runs from 1.
            For j As Integer = 1 To ubValue
                drawBar(gr, cptCenter, Value, j, bColor1, False, Interval)
            Next
            bColor1.Dispose()
            ' Moves the next bar series one bar width to the right. DrawCoordinate2 sets it back
            ' to the first series.
            _IDSeries += 1

            Return cl
        End Using
    End Function

    ''' <summary>
    ''' The bar for value i-1 starts at cpt.X + (i-1)*delX + _IDSeries*_DBarX; with delX 20 and
    ''' _DBarX 8 the first series starts 8 pixels into its slot and the second 16. Its top sits (d -
    ''' Minimum)*DelH above the axis and its height equals that offset, so it rests on the axis.
    ''' </summary>
    Private Sub drawBar(ByVal g As Graphics, ByVal cpt As PointF, ByVal d() As Single, ByVal i As Integer, ByVal p As Brush, Optional ByVal DrawText As Boolean = False, Optional ByVal Interval As Integer = 15)
        If i Mod Interval = 0 Then
            If DrawText Then g.DrawString(d(i - 1).ToString, New Font("宋体", 9), Brushes.Black, New PointF(cpt.X + i * delX, cpt.Y - (d(i - 1) - Minimum) * DelH))
        End If

        If i > 0 Then
            g.FillRectangle(p, _
                            cpt.X + (i - 1) * delX + _IDSeries * _DBarX, cpt.Y - (d(i - 1) - Minimum) * DelH, _DBarX, (d(i - 1) - Minimum) * DelH)
        End If
    End Sub
#End Region

    ''' <summary>
    ''' Replaces bmpBuffer with a new white bitmap and draws axes on a rounded step; n is the number
    ''' of points along x. ByRef lets the caller's variable receive the new bitmap. When pHeight or
    ''' pWidth is not above twice Margin, mHeight or mWidth keeps its earlier value.
    ''' </summary>
    Public Sub DrawCoordinate(ByRef bmpBuffer As System.Drawing.Bitmap, ByVal n As Single)
        If pHeight > Margin * 2 Then
            mHeight = pHeight - Margin * 2

        End If
        If pWidth > Margin * 2 Then
            mWidth = pWidth - Margin * 2
        End If

        bmpBuffer = New System.Drawing.Bitmap(pWidth, pHeight)
        Using gra As Graphics = Graphics.FromImage(bmpBuffer), labelFont As New Font("宋体", 9)
            ' Example: Maximum = 2500 gives a step of 100, Yn = 25 full steps and maxY = 2700,
            ' which leaves two steps of headroom that map to the top of MaxH.
            Yscale = GetYMax(Maximum)
            Dim Yn As Integer = Int(Maximum / Yscale)

            maxY = (Int(Maximum / Yscale) + 2) * Yscale

            delX = (mWidth - 25) / n
            MaxH = mHeight - Margin

            gra.Clear(Color.White)
            Dim ptCenter As PointF = New PointF(Margin, mHeight)
            ' Arrowhead at the right end of the x axis, tip at mWidth + 45.
            Dim ptsY() As PointF = {New PointF(mWidth + 45, ptCenter.Y), _
                                        New PointF(mWidth + 30, ptCenter.Y - 8), _
                                        New PointF(mWidth + 30, ptCenter.Y + 8)}
            ' The vertical axis ends at y = Margin, reusing ptCenter.X as that y, and this
            ' arrowhead points up from there.
            Dim ptsX() As PointF = {New PointF(ptCenter.X, ptCenter.X - 15), _
                                        New PointF(ptCenter.X - 8, ptCenter.X), _
                                        New PointF(ptCenter.X + 8, ptCenter.X)}
            gra.DrawLine(Pens.Black, Margin, mHeight, mWidth + 45, mHeight)
            gra.DrawPolygon(Pens.Black, ptsY)
            gra.FillPolygon(Brushes.Black, ptsY)
            gra.DrawLine(Pens.Black, ptCenter.X, ptCenter.Y, ptCenter.X, ptCenter.X)
            gra.DrawPolygon(Pens.Black, ptsX)
            gra.FillPolygon(Brushes.Black, ptsX)

            gra.DrawString(YUnit.Text, YUnit.Font, YUnit.Brush, New PointF(0, 7))
            ' With Yn = 25 the interval is Int(5.5) = 5, labelling steps 1, 6, 11, 16 and 21; the
            ' top step Yn is labelled after the loop so it appears even when the loop skips it.
            Dim Interval As Integer = Int(Yn / 5 + 0.5)
            If Interval = 0 Then Interval = 1
            Dim g As Integer
            For g = 1 To Yn Step Interval
                gra.DrawString((g * Yscale).ToString, labelFont, Brushes.Black, New PointF(ptCenter.X - 30, ptCenter.Y - g * Yscale * MaxH / maxY - 6))
                gra.DrawLine(Pens.Black, ptCenter.X - 3, ptCenter.Y - g * Yscale * MaxH / maxY, ptCenter.X, ptCenter.Y - g * Yscale * MaxH / maxY)

            Next
            g = Yn
            gra.DrawString((g * Yscale).ToString, labelFont, Brushes.Black, New PointF(ptCenter.X - 30, ptCenter.Y - g * Yscale * MaxH / maxY - 6))
            gra.DrawLine(Pens.Black, ptCenter.X - 3, ptCenter.Y - g * Yscale * MaxH / maxY, ptCenter.X, ptCenter.Y - g * Yscale * MaxH / maxY)
            ' Aims at about six x labels: n = 30 gives 5, labelling points 1, 6, ..., 26.
            Interval = (Int(n / 6 + 0.5))
            If Interval = 0 Then Interval = 1

            ' Text labels are used only when XLabel.Text holds at least n entries; otherwise point
            ' numbers are drawn.
            If UBound(XLabel.Text) < n - 1 Then
                For i As Integer = 1 To n Step Interval
                    gra.DrawString(i.ToString, labelFont, Brushes.Black, New PointF(ptCenter.X + i * delX - 5, ptCenter.Y + 5))
                Next
            Else
                For i As Integer = 1 To n Step Interval
                    gra.DrawString(XLabel.Text(i - 1), XLabel.Font, XLabel.Brush, New PointF(ptCenter.X + i * delX - 5, ptCenter.Y + 5))
                Next
            End If

        End Using
    End Sub
    ''' <summary>
    ''' Replaces bmpBuffer with a new bitmap and draws axes from Minimum to Maximum, with ticks at
    ''' tenths of that range. Unlike DrawCoordinate it takes only one Margin off the height and
    ''' falls back to the full size on small bitmaps. It also resets the bar series position for a
    ''' new chart.
    ''' </summary>
    Public Sub DrawCoordinate2(ByRef bmpBuffer As System.Drawing.Bitmap, ByVal n As Single)
        If pHeight > Margin * 2 Then
            mHeight = pHeight - Margin
        Else
            mHeight = pHeight
        End If
        If pWidth > Margin * 2 Then
            mWidth = pWidth - Margin * 2
        Else
            mWidth = pWidth
        End If

        bmpBuffer = New System.Drawing.Bitmap(pWidth, pHeight)
        Using gra As Graphics = Graphics.FromImage(bmpBuffer), labelFont As New Font("宋体", 7.5)

            DelY = (Maximum - Minimum) / 10
            _IDSeries = 1

            ' The span includes 10% headroom above Maximum. With Maximum 100, Minimum 0, pHeight
            ' 300 and Margin 35, maxY is 110, mHeight is 265 and DelH is 240/110, about 2.18, so
            ' the 100.0 label sits about 218 pixels above the axis.
            maxY = Math.Abs(Maximum * 1.1 - Minimum)
            ' On these early returns the new bitmap is left uncleared and without axes, and delX
            ' and DelH keep their earlier values.
            If n <= 0 Then Return
            If maxY <= 0 Then Return
            ' Dividing by n + 1 leaves one spare step to the right of the last point.
            delX = (mWidth - 25) / (n + 1)
            DelH = (mHeight - 25) / maxY

            gra.Clear(Color.White)
            Dim ptCenter As PointF = New PointF(Margin, mHeight)

            Dim ptsY() As PointF = {New PointF(mWidth + 45, ptCenter.Y), _
                                        New PointF(mWidth + 30, ptCenter.Y - 8), _
                                        New PointF(mWidth + 30, ptCenter.Y + 8)}
            Dim ptsX() As PointF = {New PointF(ptCenter.X, ptCenter.X - 15), _
                                        New PointF(ptCenter.X - 8, ptCenter.X), _
                                        New PointF(ptCenter.X + 8, ptCenter.X)}
            gra.DrawLine(Pens.Black, Margin, mHeight, mWidth + 45, mHeight)
            gra.DrawPolygon(Pens.Black, ptsY)
            gra.FillPolygon(Brushes.Black, ptsY)
            gra.DrawLine(Pens.Black, ptCenter.X, ptCenter.Y, ptCenter.X, ptCenter.X)
            gra.DrawPolygon(Pens.Black, ptsX)
            gra.FillPolygon(Brushes.Black, ptsX)

            gra.DrawString(YUnit.Text, YUnit.Font, YUnit.Brush, New PointF(0, 7))
            Dim Interval As Single = Int(10 / YItemCount + 0.5)
            If Interval = 0 Then Interval = 1
            ' With YItemCount = 5, Interval is 2 and g takes the values 0, 2, ... 10. That labels
            ' Minimum to Maximum in five steps, since each g step is worth DelY in value.
            For g As Single = 0 To 10 Step Interval
                gra.DrawString(Format(Minimum + g * DelY, "0.0"), labelFont, Brushes.Black, New PointF(ptCenter.X - 30, ptCenter.Y - g * DelH * DelY - 6))
                gra.DrawLine(Pens.Black, ptCenter.X - 3, ptCenter.Y - g * DelH * DelY, ptCenter.X, ptCenter.Y - g * DelH * DelY)

            Next

            ' With the default XItemCount of 5, n = 20 gives Int(4.5) = 4, labelling points 1, 5,
            ' 9, 13 and 17.
            Interval = Int(n / XItemCount + 0.5)
            If Interval = 0 Then Interval = 1

            If UBound(XLabel.Text) < n - 1 Then
                For i As Integer = 1 To n Step Interval
                    gra.DrawString(Format(i, "0.0"), labelFont, Brushes.Black, New PointF(ptCenter.X + i * delX - 5, ptCenter.Y + 5))
                Next
            Else
                For i As Integer = 1 To n Step Interval
                    gra.DrawString(XLabel.Text(i - 1), XLabel.Font, XLabel.Brush, New PointF(ptCenter.X + i * delX - 5, ptCenter.Y + 5))
                Next
            End If

        End Using
    End Sub

    ''' <summary>
    ''' Draws the segment ending at value i-1 and, at every Interval-th index, a 3-pixel dot centred
    ''' on that point. A value maps to y by value * MaxH / maxY with no Minimum offset, matching the
    ''' ticks of DrawCoordinate.
    ''' </summary>
    Private Sub drawPolyline(ByVal g As Graphics, ByVal cpt As PointF, ByVal d() As Single, ByVal i As Integer, ByVal p As Pen, Optional ByVal DrawText As Boolean = False, Optional ByVal Interval As Integer = 15)
        If i Mod Interval = 0 Then
            g.DrawEllipse(Pens.PowderBlue, cpt.X + i * delX - 1.5F, cpt.Y - d(i - 1) * MaxH / maxY - 1.5F, 3, 3)
            g.FillEllipse(Brushes.Black, cpt.X + i * delX - 1.5F, cpt.Y - d(i - 1) * MaxH / maxY - 1.5F, 3, 3)
            If DrawText Then g.DrawString(d(i - 1).ToString, New Font("宋体", 9), Brushes.Black, New PointF(cpt.X + i * delX, cpt.Y - d(i - 1) * MaxH / maxY))
        End If


        If i > 1 Then
            g.DrawLine(p, cpt.X + (i - 1) * delX, cpt.Y - d(i - 2) * MaxH / maxY, cpt.X + i * delX, cpt.Y - d(i - 1) * MaxH / maxY)
        End If
    End Sub

    ''' <summary>
    ''' Same drawing as drawPolyline, but y is (value - Minimum) * DelH above the axis, matching
    ''' DrawCoordinate2.
    ''' </summary>
    Private Sub drawPolyline2(ByVal g As Graphics, ByVal cpt As PointF, ByVal d() As Single, ByVal i As Integer, ByVal p As Pen, Optional ByVal DrawText As Boolean = False, Optional ByVal Interval As Integer = 15)
        If i Mod Interval = 0 Then
            g.DrawEllipse(Pens.PowderBlue, cpt.X + i * delX - 1.5F, cpt.Y - (d(i - 1) - Minimum) * DelH - 1.5F, 3, 3)
            g.FillEllipse(Brushes.Black, cpt.X + i * delX - 1.5F, cpt.Y - (d(i - 1) - Minimum) * DelH - 1.5F, 3, 3)
            If DrawText Then g.DrawString(d(i - 1).ToString, New Font("宋体", 9), Brushes.Black, New PointF(cpt.X + i * delX, cpt.Y - (d(i - 1) - Minimum) * DelH))
        End If

        If i > 1 Then
            g.DrawLine(p, cpt.X + (i - 1) * delX, cpt.Y - (d(i - 2) - Minimum) * DelH, cpt.X + i * delX, cpt.Y - (d(i - 1) - Minimum) * DelH)
        End If
    End Sub


    ''' <summary>
    ''' Picks the tick step for DrawCoordinate. Values from 100 to 99999 get one tenth of their
    ''' largest power of ten (2500 gives 100), values of 100000 and above get 10000, and anything
    ''' below 100, negatives included, gets 1.
    ''' </summary>
    Private Function GetYMax(ByVal value As Single)
        If Int(value / 100000) > 0 Then
            Return 10000
        ElseIf Int(value / 10000) > 0 Then
            Return 1000
        ElseIf Int(value / 1000) > 0 Then
            Return 100
        ElseIf Int(value / 100) > 0 Then
            Return 10
        ElseIf Int(value / 10) > 0 Then
            Return 1
        Else
            Return 1
        End If

    End Function

    ''' <summary>
    ''' Linear scan seeded with the first element, so value(0) throws on an empty array.
    ''' </summary>
    Public Function Maxs(ByVal value() As Single) As Single
        Dim v As Single
        Dim x = value(0)
        For Each v In value
            If v > x Then x = v
        Next
        Return x
    End Function

    ''' <summary>
    ''' Mirror of Maxs, with the same need for at least one element.
    ''' </summary>
    Public Function Mins(ByVal value() As Single) As Single
        Dim v As Single
        Dim x = value(0)
        For Each v In value
            If v < x Then x = v
        Next
        Return x
    End Function

#Region "Create a Brush with a HSV-Color"

    ''' <summary>
    ''' Converts hue in degrees, saturation from 0 to 1 and brightness v on the 0-255 scale by the
    ''' six-sector formula. Example: h = 100, s = 0.9, v = 250 gives sector 1, f ≈ 0.667, p = 25, q
    ''' = 100, t = 175 and the Color (100, 250, 25).
    ''' </summary>
    Private Function hsv2rgb(ByVal h As Double, ByVal s As Double, ByVal v As Double) As Color
        Try
            ' With zero saturation the result is grey at level v only for hue 0; any other hue
            ' gives black.
            If s = 0 Then
                If h = 0 Then
                    hsv2rgb = Color.FromArgb(v, v, v)
                Else
                    hsv2rgb = Color.FromArgb(0, 0, 0)
                End If
            Else
                ' 360 wraps to 0 so the sector stays within 0 to 5; a hue above 360 gives a sector
                ' no Case matches, and the result is an empty Color.
                If h = 360 Then h = 0
                h = h / 60 ' // Angle in [0,360]; Sector in [0,5]
                Dim i As Integer = Fix(h) ' // largest integer <= h
                Dim f As Double = h - i ' fractional part of h
                Dim p As Double = v * (1 - s)
                Dim q As Double = v * (1 - s * f)
                Dim t As Double = v * (1 - s * (1 - f))
                Select Case i
                    Case 0
                        hsv2rgb = Color.FromArgb(v, t, p)

                    Case 1
                        hsv2rgb = Color.FromArgb(q, v, p)

                    Case 2
                        hsv2rgb = Color.FromArgb(p, v, t)

                    Case 3
                        hsv2rgb = Color.FromArgb(p, q, v)

                    Case 4
                        hsv2rgb = Color.FromArgb(t, p, v)

                    Case 5
                        hsv2rgb = Color.FromArgb(v, p, q)

                End Select
            End If
        Catch ex As Exception
            ' A channel outside 0-255 makes FromArgb throw; the message is shown and the function
            ' returns the default Color it still holds.
            MessageBox.Show("Exception Source:" & ex.Source & vbCrLf & "Exception Message:" & ex.Message & vbCrLf, "错误消息")
        End Try

        Return hsv2rgb
    End Function
#End Region

    ''' <summary>
    ''' Caption, font and brush drawn at (0, 7) by both axis methods; the three-argument constructor
    ''' falls back to a black brush when none is given.
    ''' </summary>
    Public Class cTitle
        Public Text As String = Nothing
        Public Font As Font = New System.Drawing.Font("宋体", 9)
        Public Brush As Brush = Brushes.Black
        Public Sub New()

        End Sub
        Public Sub New(ByVal pText As String, ByVal pFont As Font, ByVal pBrush As Brush)
            Font = pFont
            Brush = If(pBrush, Brushes.Black)
            Text = pText

        End Sub
    End Class

    ''' <summary>
    ''' Custom x labels, where entry 0 belongs to point 1; the default one-element array makes both
    ''' axis methods show point numbers once there are two or more points.
    ''' </summary>
    Public Class cLabel
        Public Text(0) As String
        Public Font As Font = New System.Drawing.Font("宋体", 9)
        Public Brush As Brush = Brushes.Black
    End Class


End Class
