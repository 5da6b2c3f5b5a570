' Holds one raster grid as six header values (columns, rows, lower-left corner, cell size, no-data
' value) plus cell values stored row by row from the top row in _dblCellValue. Cells come in from
' a text file or from a caller's flat array, and each import also records the smallest and largest
' value that is not the no-data value. _colorMap holds one colour per cell. SetDefaultColor fills
' it by mapping value to hue, and ImportColorRamp fills it by value bands; the array imports
' rebuild it automatically, but the file import does not. Both Draw overloads paint each
' non-no-data cell as a one-unit square scaled by the Graphics page scale, so a colour map sized
' to the grid must exist before drawing. Most methods show an exception in a message box and carry
' on instead of rethrowing.
Option Strict Off

<Serializable()>
Public Class CRaster

    ''' <summary>
    ''' Each of the eight neighbour directions is its own power of two, from EAST = 1 going
    ''' clockwise to NEAST = 128. Center = 0 and NoValue = 255 sit outside that set.
    ''' </summary>
    Public Enum eFlowDirection
        Center = 0
        EAST = 1
        SEAST = 2
        SOUTH = 4
        SWEST = 8
        WEST = 16
        NWEST = 32
        NORTH = 64
        NEAST = 128
        NoValue = 255
    End Enum

    ''' <summary>
    ''' Chooses how SetDefaultColor picks saturation and brightness. eRandomize draws one random
    ''' pair per call and uses it for every cell; eFixValue uses 0.9 and 250.
    ''' </summary>
    Public Enum eColorGenMethod
        eRandomize = 0
        eFixValue = 1
    End Enum

    ''' <summary>
    ''' Lists the direction codes in the same order as the neighbour offsets in _dblFDirPos, so
    ''' index k pairs a code with the step to that neighbour.
    ''' </summary>
    Private _flowDirec() As eFlowDirection = {eFlowDirection.EAST, eFlowDirection.SEAST, eFlowDirection.SOUTH, eFlowDirection.SWEST, eFlowDirection.WEST, eFlowDirection.NWEST, eFlowDirection.NORTH, eFlowDirection.NEAST}
    Private _dblFDirPos() As Double

    Private _nCols As Integer    ' 在空间上的宽度(列)
    Private _nRows As Integer    ' 在空间上的高度(行)

    Private _dblXcorner As Double   ' 单元左下角的投影坐标
    Private _dblYcorner As Double   ' 单元左下角的投影坐标
    Private _dblCellsize As Double      ' 在程序中每个单元的大小(以像素点为单位)
    Private _dblNoValue As Double         ' 空值方格时的赋值
    ''' <summary>
    ''' Starts with one element so it is never Nothing before an import. After an import it holds
    ''' nCols * nRows values plus one unused trailing slot, because ReDim takes an upper bound.
    ''' </summary>
    Private _dblCellValue() As Double = New [Double](0) {}      ' 存放栅格单元属性值
    ''' <summary>
    ''' The file import compares against these starting extremes without resetting them. The array
    ''' imports overwrite both before scanning.
    ''' </summary>
    Private _MaxValue As Double = -999999
    Private _MinValue As Double = 999999

    ''' <summary>
    ''' Holds one colour per cell at the same index as _dblCellValue. It stays Nothing until
    ''' SetDefaultColor or ImportColorRamp allocates it.
    ''' </summary>
    Private _colorMap() As Color

    Private _pageScale As Double
    Private _pageUnit As Double

    Private _strKey As String
    Private _CRasterName As String
    Private _Rectangle As Rectangle
    Private _Selected As Boolean = False
    Private _ValueChanged As Boolean


    Public Property Selected As Boolean
        Get
            Return _Selected
        End Get
        Set(value As Boolean)
            _Selected = value
        End Set
    End Property

    ''' <summary>
    ''' Setting True rebuilds the colour map with random saturation and brightness and hues from 1
    ''' to 359 across the value range, then clears the flag again.
    ''' </summary>
    Private WriteOnly Property ValueChanged As Boolean
        Set(ByVal Value As Boolean)
            _ValueChanged = Value
            If Value = True Then
                SetDefaultColor(1, 1, 359, eColorGenMethod.eRandomize)
                _ValueChanged = False
            End If
        End Set
    End Property


    ''' <summary>
    ''' Exposed as Double but stored as Integer, so under Option Strict Off an assigned 2.5 becomes
    ''' 2. Changing it does not resize the cell or colour arrays.
    ''' </summary>
    Public Property nCols() As Double 'grid size in x
        Get
            nCols = _nCols
        End Get
        Set(ByVal Value As Double)
            _nCols = Value
        End Set
    End Property

    Public Property nRows() As Double
        Get
            nRows = _nRows
        End Get
        Set(ByVal Value As Double)
            _nRows = Value
        End Set
    End Property

    Public Property XllCorner() As Double
        Get
            XllCorner = _dblXcorner
        End Get
        Set(ByVal Value As Double)
            _dblXcorner = Value
        End Set
    End Property

    Public Property pageScale() As Double
        Get
            pageScale = _pageScale
        End Get
        Set(ByVal Value As Double)
            _pageScale = Value
        End Set
    End Property

    Public Property pageUnit() As Double
        Get
            pageUnit = _pageUnit
        End Get
        Set(ByVal Value As Double)
            _pageUnit = Value
        End Set
    End Property

    Public Property YllCorner() As Double
        Get
            YllCorner = _dblYcorner
        End Get
        Set(ByVal Value As Double)
            _dblYcorner = Value
        End Set
    End Property

    Public Property Cellsize() As Double
        Get
            Cellsize = _dblCellsize
        End Get
        Set(ByVal Value As Double)
            _dblCellsize = Value
        End Set
    End Property

    Public Property noValue() As Double
        Get
            noValue = _dblNoValue
        End Get
        Set(ByVal Value As Double)
            _dblNoValue = Value
        End Set
    End Property

    Public ReadOnly Property Rectangle() As Object
        Get
            Rectangle = _Rectangle
        End Get
    End Property


    Public ReadOnly Property MaxValue As Double
        Get
            Return _MaxValue
        End Get
    End Property

    Public ReadOnly Property MinValue As Double
        Get
            Return _MinValue
        End Get
    End Property

    Public Property Key() As String
        Get
            Key = _strKey
        End Get
        Set(ByVal Value As String)
            _strKey = Value
        End Set
    End Property

    Public Property CRasterName As String
        Get
            Return _CRasterName
        End Get
        Set(ByVal Value As String)
            _CRasterName = Value
        End Set
    End Property

    ' 读取文本文件
    Sub Import(ByVal FilName As String)
        ' Reads a text grid: six header lines, each using the text after its last space as the
        ' value, then nCols * nRows numbers read one at a time. It does not build the colour map,
        ' so call SetDefaultColor or ImportColorRamp before drawing.
        Dim hfile As Integer
        Dim sDummy As String
        Dim i, j As Integer

        hfile = FreeFile()
        Try
            sDummy = Nothing

            Dim startpos As Integer

            Application.DoEvents()

            FileOpen(hfile, FilName, OpenMode.Input, OpenAccess.Read)
            Input(hfile, sDummy)     '  ncols         2974
            ' For "ncols 2974", the last space is at index 5, so the value starts at 6 and "2974"
            ' is converted implicitly. With no space the index is -1 and the whole line is
            ' converted.
            startpos = sDummy.Trim.LastIndexOf(" ")
            startpos = startpos + 1
            _nCols = sDummy.Substring(startpos)
            Input(hfile, sDummy)    '  nrows         1999
            startpos = sDummy.Trim.LastIndexOf(" ")
            startpos = startpos + 1
            _nRows = sDummy.Substring(startpos)
            Input(hfile, sDummy)    '  xllcorner     365472.531804
            startpos = sDummy.Trim.LastIndexOf(" ")
            startpos = startpos + 1
            _dblXcorner = sDummy.Substring(startpos)

            Input(hfile, sDummy)    '  yllcorner     2999926.7601
            startpos = sDummy.Trim.LastIndexOf(" ")
            startpos = startpos + 1
            _dblYcorner = sDummy.Substring(startpos)

            Input(hfile, sDummy)    '  cellsize      0.25
            startpos = sDummy.Trim.LastIndexOf(" ")
            startpos = startpos + 1
            _dblCellsize = sDummy.Substring(startpos)
            Input(hfile, sDummy)    '  NODATA_value  -999
            startpos = sDummy.Trim.LastIndexOf(" ")
            startpos = startpos + 1
            _dblNoValue = sDummy.Substring(startpos)

            Dim tmpVal As Double

            ' With nCols 3 and nRows 2, the array gets indices 0 to 6 and the loop fills 0 to 5.
            ReDim _dblCellValue(nCols * nRows)
            j = 0
            For i = 0 To (nCols * nRows) - 1
                Input(hfile, tmpVal)
                _dblCellValue(i) = tmpVal
                ' No-data cells are stored but kept out of MaxValue and MinValue.
                If tmpVal <> _dblNoValue Then
                    If tmpVal > _MaxValue Then
                        _MaxValue = tmpVal
                    End If

                    If tmpVal < _MinValue Then
                        _MinValue = tmpVal
                    End If
                End If
            Next

            FileClose(hfile)

            ' The offsets are in the row-major cell array. Rows grow southward because the
            ' file's first row is the top. With nCols = 10, south is +10, south-east is +11
            ' and north-east is -9. Only Import(FilName) fills them.
            ReDim _dblFDirPos(7)
            _dblFDirPos(0) = 1
            _dblFDirPos(1) = _nCols + 1
            _dblFDirPos(2) = _nCols
            _dblFDirPos(3) = _nCols - 1
            _dblFDirPos(4) = -1
            _dblFDirPos(5) = -_nCols - 1
            _dblFDirPos(6) = -_nCols
            _dblFDirPos(7) = -_nCols + 1

        Catch ex As Exception
            ' Errors are shown and swallowed, and the sub returns normally with whatever was
            ' read so far. The file is closed.
            FileClose(hfile)
            MessageBox.Show("Exception Source:" & ex.Source & _
                                    vbNewLine & "Exception Message:" & ex.Message & _
                                    vbNewLine, "错误消息")

        End Try

    End Sub
    ''' <summary>
    ''' Copies a caller's flat row-major array into the grid, so nCols and nRows must already be
    ''' set. A short array raises an error that is shown, leaves the cells copied so far, and
    ''' returns -1; success returns 1.
    ''' </summary>
    Function Import(ByRef InArray() As Integer) As Integer

        Try
            Dim lngLoop As Long

            ReDim _dblCellValue(_nCols * _nRows)
            ' With no-data -999 and cells 3, -999, 7, the result is max 7 and min 3. If every cell
            ' is no-data, both keep these starting values.
            _MaxValue = _dblNoValue
            _MinValue = 9999999

            For lngLoop = 0 To (_nCols * _nRows - 1)
                _dblCellValue(lngLoop) = InArray(lngLoop)

                If InArray(lngLoop) <> _dblNoValue Then
                    If InArray(lngLoop) > _MaxValue Then
                        _MaxValue = InArray(lngLoop)
                    End If

                    If InArray(lngLoop) < _MinValue Then
                        _MinValue = InArray(lngLoop)
                    End If
                End If

                Application.DoEvents()
            Next

            ' Triggers SetDefaultColor(1, 1, 359, eRandomize), which needs the extremes just
            ' computed.
            ValueChanged = True

        Catch ex As Exception
            MessageBox.Show("Exception Source:" & ex.Source & _
                    vbNewLine & "Exception Message:" & ex.Message & _
                    vbNewLine, "错误消息")
            Return -1
        End Try

        Return 1
    End Function

    ''' <summary>
    ''' Follows the same steps as the Integer overload, taking Double values directly.
    ''' </summary>
    Function Import(ByRef InArray() As Double) As Integer

        Try
            Dim lngLoop As Long

            ReDim _dblCellValue(_nCols * _nRows)
            _MaxValue = _dblNoValue
            _MinValue = 9999999

            For lngLoop = 0 To (_nCols * _nRows - 1)
                _dblCellValue(lngLoop) = InArray(lngLoop)

                If InArray(lngLoop) <> _dblNoValue Then
                    If InArray(lngLoop) > _MaxValue Then
                        _MaxValue = InArray(lngLoop)
                    End If

                    If InArray(lngLoop) < _MinValue Then
                        _MinValue = InArray(lngLoop)
                    End If
                End If

                Application.DoEvents()
            Next

            ValueChanged = True

        Catch ex As Exception
            MessageBox.Show("Exception Source:" & ex.Source & _
                    vbNewLine & "Exception Message:" & ex.Message & _
                    vbNewLine, "错误消息")
            Return -1
        End Try

        Return 1
    End Function

    ''' <summary>
    ''' Splits a line into tokens. NUL, tab and CR-LF become spaces, runs of spaces shrink to one,
    ''' and the text is split at each single space, so "1", a tab, " 2  3" gives {"1", "2", "3"}.
    ''' </summary>
    Private Sub ReplaceBlank(ByVal strIn As String, ByRef strOut() As String)
        Try
            strIn = Trim(strIn)
            strIn = strIn.Replace(vbNullChar, " ")
            strIn = strIn.Replace(vbTab, " ")
            strIn = strIn.Replace(vbNewLine, " ")
            ' Each Replace pass shortens every run of spaces, so four spaces need two passes.
            While (strIn.LastIndexOf(Space(2)) > 0)
                strIn = strIn.Replace(Space(2), Space(1))
            End While
            strIn = strIn.Replace(Space(1), "|")
            strOut = strIn.Split("|")
        Catch ex As Exception
            MessageBox.Show("Exception Source:" & ex.Source & _
            vbNewLine & "Exception Message:" & ex.Message & _
            vbNewLine, "错误消息")
        End Try
    End Sub

    ''' <summary>
    ''' Paints only the window of cell indices from imgLeft to imgRight and imgTop to imgBottom.
    ''' Each cell is a 1 x 1 square at its column and row in page units, so mapScale sets how many
    ''' pixels a cell covers. Unlike the other overload, it neither clears nor translates the
    ''' surface.
    ''' </summary>
    Public Sub Draw(ByRef g As Graphics, imgLeft As Double, imgTop As Double, imgRight As Double, imgBottom As Double, Optional mapScale As Double = 1)
        Dim brush As New SolidBrush(Color.Red)
        Dim DrawX As Integer, DrawY As Integer
        Dim tmpLeft As Integer, tmpTop As Integer, tmpRight As Integer, tmpBottom As Integer
        Dim index As Long

        Try
            g.PageUnit = GraphicsUnit.Pixel
            g.PageScale = mapScale

            ' imgLeft to imgBottom are cell indices. The range gains one cell on each side and
            ' is clamped to the grid: with nCols 100, 5..20 becomes 4..21.
            If imgLeft > 0 And imgLeft < _nCols - 1 Then
                tmpLeft = imgLeft - 1
            Else : tmpLeft = 0
            End If

            If imgRight < _nCols - 1 Then
                tmpRight = imgRight + 1
            Else : tmpRight = _nCols - 1
            End If

            If imgTop > 0 And imgTop < _nRows - 1 Then
                tmpTop = imgTop - 1
            Else : tmpTop = 0
            End If

            If imgBottom < _nRows - 1 Then
                tmpBottom = imgBottom + 1
            Else : tmpBottom = _nRows - 1
            End If

            For DrawY = tmpTop To tmpBottom
                For DrawX = tmpLeft To tmpRight
                    ' With nCols 100, row 4 column 7 is cell 407, the same order in which Import
                    ' stored the values.
                    index = DrawY * _nCols + DrawX
                    If _dblCellValue(index) <> _dblNoValue Then
                        ' One brush serves every cell: only its colour changes.
                        brush.Color = _colorMap(index)
                        g.FillRectangle(brush, DrawX, DrawY, 1, 1)
                    End If

                Next
                Application.DoEvents()


            Next

            brush.Dispose()
            brush = Nothing
        Catch ex As Exception
            MessageBox.Show("Exception Source:" & ex.Source & _
                                   vbNewLine & "Exception Message:" & ex.Message & _
                                   vbNewLine, "错误消息")
        End Try
    End Sub


    ''' <summary>
    ''' Fits the whole grid into a pWidth by pHeight pixel area. It clears the surface to white and
    ''' fills every non-no-data cell after SetTransfer has set one scale for both axes and a
    ''' centring offset.
    ''' </summary>
    Public Sub Draw(ByRef g As Graphics, pWidth As Integer, pHeight As Integer)
        Dim dblOffx As Single, dblOffy As Single
        Dim brush As New SolidBrush(Color.Red)
        Dim DrawX As Integer, DrawY As Integer
        Dim index As Long
        Try
            ' The offset is in cell units because the world translation is applied before the page
            ' scale.
            SetTransfer(g, pWidth, pHeight, dblOffx, dblOffy)
            g.TranslateTransform(dblOffx, dblOffy)
            g.Clear(Color.White)
            For DrawY = 0 To _nRows - 1
                For DrawX = 0 To _nCols - 1
                    index = DrawY * _nCols + DrawX
                    If _dblCellValue(index) <> _dblNoValue Then
                        ' One brush serves every cell: only its colour changes.
                        brush.Color = _colorMap(index)
                        g.FillRectangle(brush, DrawX, DrawY, 1, 1)
                    End If

                Next
                Application.DoEvents()


            Next

            brush.Dispose()
            brush = Nothing
        Catch ex As Exception
            MessageBox.Show("Exception Source:" & ex.Source & _
                                   vbNewLine & "Exception Message:" & ex.Message & _
                                   vbNewLine, "错误消息")
        End Try
    End Sub

    ''' <summary>
    ''' Picks the smaller pixels-per-cell ratio so neither axis overflows, applies it as PageScale
    ''' in pixels, and records it in _pageScale and _pageUnit. It returns the centring shift, in
    ''' cell units, along the axis with spare room through dblOffx or dblOffy. The function returns
    ''' 1, or -1 after a shown error.
    ''' </summary>
    Private Function SetTransfer(ByVal g As Graphics, ByVal pwidth As Single, ByVal pheight As Single, ByRef dblOffx As Single, ByRef dblOffy As Single) As Long
        Try
            Dim ScaleX As Double
            Dim ScaleY As Double

            ScaleX = pwidth / _nCols
            ScaleY = pheight / _nRows

            g.PageUnit = GraphicsUnit.Pixel
            g.PageScale = IIf(ScaleX > ScaleY, ScaleY, ScaleX)
            _pageUnit = g.PageUnit
            _pageScale = g.PageScale
            If ScaleX > ScaleY Then
                ' For an area of 400 x 200 and a grid of 100 x 100, ScaleX is 4 and ScaleY is 2,
                ' so the scale is 2. Then dblOffx = (400 / 2 - 100) / 2 = 50 cells, which is 100
                ' pixels on each side.
                dblOffx = ((pwidth / ScaleY) - _nCols) / 2
                dblOffy = 0
            Else
                dblOffy = ((pheight / ScaleX) - _nRows) / 2
                dblOffx = 0
            End If

            SetTransfer = 1
        Catch ex As Exception
            MessageBox.Show("Exception Source:SetTranfer" & _
                                    "Exception Message:" & ex.Message & _
                                    vbNewLine, "错误消息")
            Return -1
        End Try
    End Function

    ''' <summary>
    ''' Gives each cell the colour of the value band it falls in, scanning the limits in pValueRamp
    ''' from the last one down. pColorRamp needs at least as many entries as pValueRamp. The map is
    ''' rebuilt, and no-data cells and cells below pValueRamp(0) keep the default Color value.
    ''' </summary>
    Public Sub ImportColorRamp(ByVal pColorRamp() As Color, ByVal pValueRamp() As Single)
        Dim lngLoop As Long
        Dim i As Integer
        Dim pValMaxRamp As Integer
        Dim pValueRamp2() As Single
        pValMaxRamp = UBound(pValueRamp)
        ReDim pValueRamp2(pValMaxRamp)
        ReDim _colorMap(_nRows * _nCols)

        ' These are sums of neighbouring limits, not running totals: limits 0, 10, 20 give 0, 10,
        ' 30.
        pValueRamp2(0) = pValueRamp(0)
        For lngLoop = 1 To pValMaxRamp
            pValueRamp2(lngLoop) = pValueRamp(lngLoop) + pValueRamp(lngLoop - 1)
        Next

        For lngLoop = 0 To ((_nRows * _nCols - 1))
            If _dblCellValue(lngLoop) <> _dblNoValue Then
                For i = pValMaxRamp To 1 Step -1
                    ' The sums cancel, so the test is just value > limit(i). With limits 0, 10, 20
                    ' and colours A, B, C, a value of 25 gets C, 20 gets B, and 10 falls through
                    ' to the test below.
                    If (_dblCellValue(lngLoop) + pValueRamp(i - 1)) - pValueRamp2(i) > 0 Then
                        _colorMap(lngLoop) = pColorRamp(i)
                        GoTo NextCell
                    End If

                Next

                ' Reached only when no higher limit was exceeded. A value of 10 in the example
                ' gets A; -5 gets no colour.
                If (_dblCellValue(lngLoop) - pValueRamp2(0)) >= 0 Then
                    _colorMap(lngLoop) = pColorRamp(0)
                End If
NextCell:
            End If
        Next
    End Sub
    ''' <summary>
    ''' For type 1, spreads hue linearly from lcolor at MinValue to ucolor at MaxValue, with one
    ''' saturation and brightness pair for all cells. Both hue bounds are first reduced modulo 360.
    ''' Because the map is reallocated on each call, no-data cells keep the default Color value.
    ''' </summary>
    Public Sub SetDefaultColor(ByVal type As Short, ByVal lcolor As Short, ByVal ucolor As Short, Optional ColorGenMethod As eColorGenMethod = eColorGenMethod.eFixValue)
        Dim lngLoop As Integer
        Dim dblH As Double, dblS As Double, dblV As Double
        Dim rate As Double
        Randomize()
        lcolor = lcolor Mod 360
        ucolor = ucolor Mod 360
        ReDim _colorMap(_nRows * _nCols)

        If type = 1 Then
            If _MaxValue = _MinValue Then
                rate = 1
            Else

                ' This is the number of degrees of hue per unit of value. With lcolor 1, ucolor
                ' 359 and a range of 0 to 100, the rate is 3.58, so a cell of 50 gets hue 180. A
                ' flat grid or a non-positive rate falls back to 1.
                rate = (1 * (ucolor - lcolor)) / (_MaxValue - _MinValue)
                If rate <= 0 Then
                    rate = 1

                End If

            End If
            If ColorGenMethod = eColorGenMethod.eRandomize Then
                dblS = Rnd()
                ' Brightness uses a 0 to 255 scale because hsv2rgb passes it straight to
                ' Color.FromArgb. This expression keeps it from 1 up to just below 255.
                dblV = Rnd() * 254 + 1
            Else
                dblS = 0.9
                dblV = 250
            End If
            For lngLoop = 0 To ((_nRows * _nCols - 1))
                If _dblCellValue(lngLoop) <> _dblNoValue Then
                    dblH = (_dblCellValue(lngLoop) - _MinValue) * rate + lcolor
                    _colorMap(lngLoop) = hsv2rgb(dblH, dblS, dblV)
                End If
            Next


        ElseIf type = 2 Then
            rate = 1 * (ucolor - lcolor)

        End If
    End Sub

    ''' <summary>
    ''' Converts hue in degrees, saturation from 0 to 1 and brightness from 0 to 255 into a Color by
    ''' splitting the hue circle into 60-degree sectors. For h 180, s 0.9 and v 250, the sector is
    ''' 3, with p 25, q 250 and t 25, so the colour is (25, 250, 250).
    ''' </summary>
    Private Function hsv2rgb(ByVal h As Double, ByVal s As Double, ByVal v As Double) As Color
        Dim f As Double
        Dim i As Integer
        Dim p As Double
        Dim q As Double
        Dim t As Double
        Try
            ' With zero saturation, hue 0 gives the grey (v, v, v) and any other hue gives black.
            If s = 0 Then
                If h = 0 Then
                    Return Color.FromArgb(v, v, v)
                Else
                    Return Color.FromArgb(0, 0, 0)
                End If
            Else

                If h = 360 Then h = 0
                h = h / 60
                i = Fix(h)
                f = h - i
                p = v * (1 - s)
                q = v * (1 - s * f)
                t = v * (1 - s * (1 - f))

                ' Use switch statement to change 0-360 value to r-g-b.
                Select Case i

                    Case 0
                        Return Color.FromArgb(v, t, p)
                    Case 1
                        Return Color.FromArgb(q, v, p)
                    Case 2
                        Return Color.FromArgb(p, v, t)
                    Case 3
                        Return Color.FromArgb(p, q, v)
                    Case 4
                        Return Color.FromArgb(t, p, v)
                    Case 5
                        Return Color.FromArgb(v, p, q)

                End Select

                ' Reached only for a sector outside 0 to 5, such as a hue of 360.5 or -60. The
                ' function then returns the default Color value.
                Exit Function

            End If
        Catch ex As Exception
            MessageBox.Show("Exception Source:" & ex.Source & _
                    vbNewLine & "Exception Message:" & ex.Message & _
                    vbNewLine, "错误消息")
        End Try
    End Function

    ''' <summary>
    ''' Folds Math.Max over the arguments. With no arguments, CmpValue(0) fails, the error is shown,
    ''' and 0 is returned.
    ''' </summary>
    Private Function Maxs(ParamArray ByVal CmpValue() As Double) As Double
        Try
            Dim lngI As Integer
            Dim lngMaxValue As Integer
            lngMaxValue = UBound(CmpValue)
            Maxs = CmpValue(0)

            For lngI = 1 To lngMaxValue
                Maxs = Math.Max(Maxs, CmpValue(lngI))
            Next lngI
        Catch ex As Exception
            MessageBox.Show("Exception Source:" & ex.Source & _
            vbNewLine & "Exception Message:" & ex.Message & _
            vbNewLine, "错误消息")
        End Try
    End Function

    Private Function Mins(ParamArray ByVal CmpValue() As Double) As Double
        Try
            Dim lngI As Integer
            Dim lngMaxValue As Integer
            lngMaxValue = UBound(CmpValue)
            Mins = CmpValue(0)

            For lngI = 1 To lngMaxValue
                Mins = Math.Min(Mins, CmpValue(lngI))
            Next lngI

        Catch ex As Exception
            MessageBox.Show("Exception Source:" & ex.Source & _
                    vbNewLine & "Exception Message:" & ex.Message & _
                    vbNewLine, "错误消息")
        End Try
    End Function

    ''' <summary>
    ''' Returns the smallest element and writes its position to index. The strict &gt; keeps the
    ''' first of equal minima, so {5, 2, 2} gives 2 at index 1.
    ''' </summary>
    Private Function Mins(ByRef index As Double, ByVal CmpValue() As Double) As Double
        Try
            Dim lngI As Integer
            Dim lngMaxValue As Integer
            lngMaxValue = UBound(CmpValue)
            Mins = CmpValue(0)
            index = 0
            For lngI = 1 To lngMaxValue
                If Mins > CmpValue(lngI) Then
                    Mins = CmpValue(lngI)
                    index = lngI
                End If
            Next lngI
        Catch ex As Exception
            MessageBox.Show("Exception Source:" & ex.Source & _
                   vbNewLine & "Exception Message:" & ex.Message & _
                   vbNewLine, "错误消息")
        End Try
    End Function
    ''' <summary>
    ''' Compares Val of each string. Val gives 0 for text with no leading number, so {"7", "x", "3"}
    ''' yields 0 at index 1.
    ''' </summary>
    Private Function Mins(ByRef index As Double, ByVal CmpValue() As String) As Double
        Try
            Dim lngI As Integer
            Dim lngMaxValue As Integer
            lngMaxValue = UBound(CmpValue)
            Mins = Val(CmpValue(0))
            index = 0
            For lngI = 1 To lngMaxValue
                If Mins > Val(CmpValue(lngI)) Then
                    Mins = Val(CmpValue(lngI))
                    index = lngI
                End If
            Next lngI
        Catch ex As Exception
            MessageBox.Show("Exception Source:" & ex.Source & _
                   vbNewLine & "Exception Message:" & ex.Message & _
                   vbNewLine, "错误消息")
        End Try
    End Function

    ''' <summary>
    ''' Writes six header lines, each a name and value separated by a tab, then one line per row
    ''' from the top with a tab after every value. A failing write propagates to the caller.
    ''' </summary>
    Sub Export(ByVal strFilename As String)
        ' 输出

        Using sw As New System.IO.StreamWriter(strFilename, False)

            sw.WriteLine("ncols" & vbTab & _nCols.ToString)
            sw.WriteLine("nrows" & vbTab & _nRows.ToString)
            sw.WriteLine("xllcorner" & vbTab & _dblXcorner.ToString)
            sw.WriteLine("yllcorner" & vbTab & _dblYcorner.ToString)
            sw.WriteLine("cellsize" & vbTab & _dblCellsize.ToString)
            sw.WriteLine("NODATA_value" & vbTab & _dblNoValue.ToString)

            Dim dataline As String
            Dim i As Integer, j As Integer
            For i = 0 To _nRows - 1
                dataline = vbNullString
                For j = 0 To (_nCols - 1)
                    dataline = dataline & (_dblCellValue(((i * _nCols) + j))).ToString & vbTab
                Next
                sw.WriteLine(dataline)

            Next
            sw.Close()

        End Using
    End Sub


    ''' <summary>
    ''' Returns the cells in the same flat layout that Import(InArray) takes. ReDim gives nCols *
    ''' nRows + 1 elements, and the last one stays 0.
    ''' </summary>
    Public Sub Export(ByRef OutArray() As Double)
        ReDim OutArray(_nCols * _nRows)
        Dim i As Integer, j As Integer

        For i = 0 To _nRows - 1
            For j = 0 To (_nCols - 1)
                OutArray(((i * _nCols) + j)) = (_dblCellValue(((i * _nCols) + j)))
            Next
            Application.DoEvents()
        Next

    End Sub

    ''' <summary>
    ''' Lists each distinct value in ascending order in ValueTable with its cell count in
    ''' ValueCount, counting the no-data value like any other. A sorted copy is run-length counted.
    ''' Errors are swallowed, so a grid with no cells leaves zero-length outputs.
    ''' </summary>
    Public Sub GetValueTable(ByRef ValueTable() As Double, ByRef ValueCount() As Integer)
        Dim i As Integer
        Dim SortValue() As Double
        Dim tmpValue As Double
        Try
            ReDim SortValue(_nCols * _nRows - 1)
            ReDim ValueTable(_nCols * _nRows - 1)
            ReDim ValueCount(_nCols * _nRows - 1)
            Array.Copy(_dblCellValue, SortValue, SortValue.Length)
            Array.Sort(SortValue)

            ValueTable(0) = SortValue(0)
            ValueCount(0) = 0
            i = 0
            For Each tmpValue In SortValue
                ' ValueCount(0) starts at 0 because the first sorted value matches ValueTable(0)
                ' and is counted here. Cells 3, 1, 3, -999 give values -999, 1, 3 with counts 1,
                ' 1, 2.
                If tmpValue = ValueTable(i) Then
                    ValueCount(i) = ValueCount(i) + 1
                Else
                    i = i + 1
                    ValueTable(i) = tmpValue
                    ValueCount(i) = 1
                End If
            Next
            ' Trims both outputs to the i + 1 distinct values found.
            ReDim Preserve ValueTable(i)
            ReDim Preserve ValueCount(i)
            SortValue = Nothing ' 释放内存
        Catch ex As Exception

        End Try
    End Sub

    ''' <summary>
    ''' MemberwiseClone copies every field, then each array is replaced with its own copy. This lets
    ''' the clone's cells, colours and direction tables change without touching this raster.
    ''' </summary>
    Public Function Clone() As CRaster
        Dim clonedObj As CRaster = DirectCast(Me.MemberwiseClone(), CRaster)
        If _flowDirec IsNot Nothing Then clonedObj._flowDirec = DirectCast(_flowDirec.Clone(), eFlowDirection())
        If _dblFDirPos IsNot Nothing Then clonedObj._dblFDirPos = DirectCast(_dblFDirPos.Clone(), Double())
        If _dblCellValue IsNot Nothing Then clonedObj._dblCellValue = DirectCast(_dblCellValue.Clone(), Double())
        If _colorMap IsNot Nothing Then clonedObj._colorMap = DirectCast(_colorMap.Clone(), Color())

        Return clonedObj
    End Function

End Class
