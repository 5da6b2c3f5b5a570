''' <summary>
''' Declares the data shapes of a basin flood model: a grid header, station, file-path and property
''' records, and containers for one flood's rainfall and discharge series. stHistoryFlood keeps
''' per-station rain series and one flow series whose array sizes follow its count properties, and
''' answers extreme-value queries and exports over them. CDischarge loads a single discharge column
''' from a text file and caches its minimum and maximum. cFloodRecord stores a flood's file path,
''' timing and the set of precipitation interpolation methods chosen through a bit-flag value.
''' Arrays are sized with ReDim n, so each holds n plus one slots, indices 0 to n.
''' </summary>
Module modStructure
    '定义栅格文件头结构体
    Public Structure grdheader
        Dim ncols As Integer
        Dim nrows As Integer
        Dim xllcorner As Double
        Dim yllcorner As Double
        Dim cellsize As Double
        Dim NODATA_value As Double
        Dim InfoGot As Boolean
    End Structure
    '定义观测站结构体
    Public Structure stObservePoint
        Dim ID As Integer
        Dim Name As String
        Dim Pos As System.Drawing.Point
        Dim NetNum As Long
        Dim Notes As String
    End Structure
    '定义雷达站结构体
    Public Structure stRadarPoint
        Dim ID As Integer
        Dim Name As String
        Dim Pos As System.Drawing.Point
        Dim Eve As Double
        Dim Notes As String
    End Structure
    '创建雨量站结构体
    Public Structure stRainGauge
        Dim ID As Integer '雨量站ID号
        Dim Name As String '雨量站名
        Dim code As String '雨量站站码
        Dim Pos As System.Drawing.Point '雨量站点在图像中的位置
        Dim Notes As String
    End Structure

    Public Structure stBasinFiles
        Dim WorkSpace As String
        Dim ascDemFile As String 'asc的dem网格文件名
        Dim ascLanduseFile As String 'asc的土地利用网格文件名
        Dim ascSoiltypeFile As String 'asc的土壤类型网格文件名
        Dim ascFlowDirectFile As String
        Dim ascFlowAccumFile As String
        Dim ascSlopeFile As String '栅格坡度
        Dim ascRivnetFile As String '河网
        Dim asdFlowIDFile As String
        Dim txtStaPrecFile As String
        Dim txtStaRadFile As String
        Dim txtStaWatchPointFile As String
        Dim txtPropRivFile As String
    End Structure
    Public Structure stSoilTypeProperty
        Dim ID As Integer
        Dim Name As String
        Dim Zs As Double
        Dim Csat As Double
        Dim Cfc As Double
        Dim Ks As Double
        Dim b As Double
    End Structure
    Public Structure stChannelProperty
        Dim ID As Integer
        Dim width As Double
        Dim sslope As Double
        Dim bslope As Double
        Dim param1 As Double
        Dim param2 As Double
        Dim param3 As Double
        Dim param21 As Double
        Dim param22 As Double
        Dim param23 As Double
    End Structure
    '土地信息
    Public Structure stLanduseProperty
        Dim ID As Integer
        Dim Name As String
        Dim Fper As Double
        Dim Iu As Double
        Dim LAI As Double
        Dim v As Double
        Dim n As Double
    End Structure
    Public Structure stWordSpaceSection
        Private SectionKey As String '节名称
        Private WorkSpace As String '工作空间
    End Structure

    Public Structure stRasterInfo
        Dim KEY As String '项
        Dim Name As String
    End Structure

    Public Structure stSimuFilePath
        Dim Key As String '项
        Dim CnName As String '中文名称
        Dim Path As String
    End Structure

    ''' <summary>
    ''' One station's rain series: stID numbers the station and RainValue holds one value per time
    ''' section.
    ''' </summary>
    Public Structure stRainValue
        Public stID As Integer
        Public RainValue() As Single
        Private _CountOfValue As Integer
        Public Property CountOfValue() As Integer
            Get
                Return _CountOfValue
            End Get
            Set(ByVal Value As Integer)
                _CountOfValue = Value
                ReDim RainValue(_CountOfValue)
            End Set
        End Property
    End Structure
    ''' <summary>
    ''' One historical flood: Flow holds discharge per time section and Rains holds one stRainValue
    ''' per rain station. Both arrays are rebuilt whenever CountOfRains or CountOfSections is
    ''' assigned, so set both counts before filling any data, because each assignment discards the
    ''' rain values already stored.
    ''' </summary>
    Public Structure stHistoryFlood
        Private _CountOfRains As Integer
        Private _CountOfSections As Integer
        Private _obsDischarge As String
        Private _FloodID As Integer '洪水ID号
        Private _FloodName As String
        Private _MaxRain As Single
        Private _MaxFlow As Single
        Private _MinRain As Single
        Private _MinFlow As Single
        Public FloodStartTime As String '洪水起始时间
        Public FloodEndTime As String '洪水结束时间
        Public IntervalOfTimeSection As Integer '时间步长
        Public TypeOfTimeSection As eTypeOfTime '时间步长数据类型
        Enum eTypeOfTime
            eMinute = 0
            eHour = 1
            eSecond = 2
        End Enum

        ''' <summary>
        ''' Besides storing the ID, setting it fixes the observed-discharge file name that
        ''' DischargeFile returns and ExportFlux(SaveFolder) writes to.
        ''' </summary>
        Property FloodID() As Integer
            Get
                Return _FloodID
            End Get
            Set(ByVal Value As Integer)
                _FloodID = Value
                ' The file name pads the ID to two digits: FloodID 5 gives obsDischarge05.txt.
                _obsDischarge = "obsDischarge" & Format(Value, "0#") & ".txt"
            End Set
        End Property

        Property FloodName() As String
            Get
                Return _FloodName
            End Get
            Set(ByVal Value As String)
                _FloodName = Value
            End Set
        End Property

        ReadOnly Property DischargeFile() As String
            Get
                Return _obsDischarge
            End Get
        End Property

        ''' <summary>
        ''' Rebuilds Rains with CountOfRains plus one entries, numbers stations from 1 and sizes
        ''' each to the current section count; the extra last entry gets no RainValue array.
        ''' Example: 3 stations and 24 sections give Rains(0..3), where Rains(0..2) hold stID 1 to 3
        ''' and RainValue(0..24).
        ''' </summary>
        Public Property CountOfRains() As Integer
            Get
                Return _CountOfRains
            End Get
            Set(ByVal Value As Integer)
                _CountOfRains = Value
                ReDim Rains(_CountOfRains)
                Dim i As Integer
                For i = 0 To _CountOfRains - 1
                    Rains(i).stID = i + 1
                    Rains(i).CountOfValue = _CountOfSections
                Next
            End Set
        End Property

        ''' <summary>
        ''' Reallocates Flow to CountOfSections plus one slots and rebuilds Rains at the current
        ''' station count, so setting sections after stations still gives every station a series of
        ''' the new length. Flow and rain values stored earlier are dropped.
        ''' </summary>
        Public Property CountOfSections() As Integer
            Get
                Return _CountOfSections
            End Get
            Set(ByVal Value As Integer)
                _CountOfSections = Value
                ReDim Flow(_CountOfSections)
                ReDim Rains(_CountOfRains)

                Dim i As Integer
                For i = 0 To _CountOfRains - 1
                    Rains(i).stID = i + 1
                    Rains(i).CountOfValue = _CountOfSections
                Next
            End Set
        End Property

        ''' <summary>
        ''' Flow and Rains are shaped only through the two count setters above; until one of them
        ''' runs, both arrays are Nothing.
        ''' </summary>
        Dim Flow() As Single
        Dim Rains() As stRainValue

        ''' <summary>
        ''' Scans every station below CountOfRains across section indices 0 to CountOfSections
        ''' inclusive, starting from Rains(0).RainValue(0). It therefore needs at least one station
        ''' and both counts set as above. The result is also kept in _MaxRain.
        ''' </summary>
        Function MaxRainValue() As Single
            Dim rainvalue As Single
            Dim i As Integer, j As Integer
            _MaxRain = Rains(0).RainValue(0)
            For i = 0 To _CountOfRains - 1
                For j = 0 To _CountOfSections
                    rainvalue = Rains(i).RainValue(j)
                    If rainvalue > _MaxRain Then
                        _MaxRain = rainvalue
                    End If
                Next
            Next
            MaxRainValue = _MaxRain
        End Function

        Function MaxRainValue(ByVal StationID As Integer) As Single
            Dim rainvalue As Single
            ' A StationID at or above the station count shows a message box and returns 0, the
            ' default, instead of throwing. Valid IDs are zero-based, 0 to CountOfRains-1.
            If _CountOfRains <= StationID Then
                MessageBox.Show("输入的雨量站号大于当前雨量站数，请重新输入", "错误信息")
                Exit Function
            End If
            _MaxRain = Rains(StationID).RainValue(0)

            ' For Each walks the whole RainValue array, including the slot at index
            ' CountOfSections.
            For Each rainvalue In Rains(StationID).RainValue
                If rainvalue > _MaxRain Then
                    _MaxRain = rainvalue
                End If
            Next
            MaxRainValue = _MaxRain
        End Function

        ''' <summary>
        ''' Seeds from Flow(0) and compares every slot of Flow, indices 0 to CountOfSections.
        ''' </summary>
        Function MaxFlowValue() As Single
            Dim flowvalue As Single
            _MaxFlow = Flow(0)
            For Each flowvalue In Flow

                If flowvalue > _MaxFlow Then
                    _MaxFlow = flowvalue
                End If
            Next
            MaxFlowValue = _MaxFlow
        End Function

        ''' <summary>
        ''' Mirrors MaxRainValue with the comparison reversed; the result is also stored in
        ''' _MinRain.
        ''' </summary>
        Function MinRainValue() As Single
            Dim rainvalue As Single
            Dim i As Integer, j As Integer
            _MinRain = Rains(0).RainValue(0)
            For i = 0 To _CountOfRains - 1
                For j = 0 To _CountOfSections
                    rainvalue = Rains(i).RainValue(j)
                    If rainvalue < _MinRain Then
                        _MinRain = rainvalue
                    End If
                Next
            Next
            MinRainValue = _MinRain
        End Function

        Function MinRainValue(ByVal StationID As Integer) As Single
            Dim rainvalue As Single
            ' Same zero-based station check as the MaxRainValue overload: an out-of-range ID shows
            ' the message and returns 0.
            If _CountOfRains <= StationID Then
                MessageBox.Show("输入的雨量站号大于当前雨量站数，请重新输入", "错误信息")
                Exit Function
            End If
            _MinRain = Rains(StationID).RainValue(0)

            For Each rainvalue In Rains(StationID).RainValue
                If rainvalue < _MinRain Then
                    _MinRain = rainvalue
                End If
            Next
            MinRainValue = _MinRain
        End Function

        ''' <summary>
        ''' Minimum over all of Flow, seeded from Flow(0) and kept in _MinFlow.
        ''' </summary>
        Function MinFlowValue() As Single
            Dim flowvalue As Single
            _MinFlow = Flow(0)
            For Each flowvalue In Flow
                If flowvalue < _MinFlow Then
                    _MinFlow = flowvalue
                End If
            Next
            MinFlowValue = _MinFlow
        End Function

        ''' <summary>
        ''' Hands back a fresh copy of Flow in OutFlow, widened to Double, with the same UBound. The
        ''' caller's earlier array is replaced, not filled.
        ''' </summary>
        Sub ExportFlux(ByRef OutFlow() As Double)
            Dim i As Integer
            Dim lngUpBound As Integer
            lngUpBound = UBound(Flow)
            ReDim OutFlow(lngUpBound)
            For i = 0 To lngUpBound
                OutFlow(i) = Flow(i)
            Next
        End Sub
        ''' <summary>
        ''' Same copy as the Double overload, keeping Single values.
        ''' </summary>
        Sub ExportFlux(ByRef OutFlow() As Single)
            Dim i As Integer
            Dim lngUpBound As Integer
            lngUpBound = UBound(Flow)
            ReDim OutFlow(lngUpBound)
            For i = 0 To lngUpBound
                OutFlow(i) = Flow(i)
            Next
        End Sub
        ''' <summary>
        ''' Writes a tab-separated table with an ID/Discharge header to the file named from FloodID
        ''' inside SaveFolder. Because append is False, any existing file is overwritten.
        ''' </summary>
        Sub ExportFlux(ByVal SaveFolder As String)
            Dim i As Integer
            Using objWriter As New System.IO.StreamWriter(SaveFolder & "\" & _obsDischarge, False)
                objWriter.WriteLine("ID" & vbTab & "Discharge")
                ' Rows run from ID 1 to CountOfSections and take Flow(0) to
                ' Flow(CountOfSections-1), so the slot at index CountOfSections is not written.
                ' With 3 sections the file has rows 1, 2 and 3.
                For i = 0 To _CountOfSections - 1
                    objWriter.WriteLine((i + 1).ToString & vbTab & Flow(i).ToString)
                Next
            End Using
        End Sub

        ''' <summary>
        ''' Copies one station's series, indices 0 to its UBound, into a new Double array. An
        ''' out-of-range StationID shows a message and leaves OutRain unchanged.
        ''' </summary>
        Sub ExportRain(ByVal StationID As Integer, ByRef OutRain() As Double)
            Dim i As Integer
            If _CountOfRains <= StationID Then
                MessageBox.Show("输入的雨量站号大于当前雨量站数，请重新输入", "错误信息")
                Exit Sub
            End If
            Dim CountOfItems As Integer
            CountOfItems = UBound(Rains(StationID).RainValue)
            ReDim OutRain(CountOfItems)
            For i = 0 To CountOfItems
                OutRain(i) = Rains(StationID).RainValue(i)
            Next
        End Sub
        ''' <summary>
        ''' Single-typed twin of the overload above, with the same station check.
        ''' </summary>
        Sub ExportRain(ByVal StationID As Integer, ByRef OutRain() As Single)
            Dim i As Integer
            If _CountOfRains <= StationID Then
                MessageBox.Show("输入的雨量站号大于当前雨量站数，请重新输入", "错误信息")
                Exit Sub
            End If
            Dim CountOfItems As Integer
            CountOfItems = UBound(Rains(StationID).RainValue)
            ReDim OutRain(CountOfItems)
            For i = 0 To CountOfItems
                OutRain(i) = Rains(StationID).RainValue(i)
            Next
        End Sub
        ''' <summary>
        ''' Builds a time-by-station matrix whose first index is the time section (0 to
        ''' CountOfSections) and whose second is the station. Example: 2 stations and 3 sections
        ''' give OutRain(0..3, 0..2), where column 2 is never written and stays 0.
        ''' </summary>
        Sub ExportRain(ByRef OutRain(,) As Double)
            Dim CountOfStations As Integer, CountOfTimes As Integer
            Dim j As Integer, i As Integer
            CountOfStations = _CountOfRains
            CountOfTimes = _CountOfSections
            ReDim OutRain(CountOfTimes, CountOfStations)
            For i = 0 To _CountOfRains - 1
                For j = 0 To _CountOfSections
                    OutRain(j, i) = Rains(i).RainValue(j)
                Next
            Next
        End Sub
    End Structure

    ''' <summary>
    ''' One discharge series read from a text file, with its minimum and maximum computed on first
    ''' read and cached.
    ''' </summary>
    Public Class CDischarge
        '洪水流量类

        Enum eDischargeType
            eSimulation = 0
            eObserve = 1
        End Enum
        Private _CountOfSections As Integer
        Public Discharge() As Single
        ''' <summary>
        ''' Setting the count reallocates Discharge to Count plus one slots, discarding stored
        ''' values. ImportDischarge instead sets the count equal to the number of values it read.
        ''' </summary>
        Property CountofSections() As Integer
            Get
                Return _CountOfSections
            End Get
            Set(ByVal Value As Integer)
                _CountOfSections = Value
                ReDim Discharge(_CountOfSections)
            End Set
        End Property
        Private _MinGot As Boolean
        Private _MinValue As Single
        ''' <summary>
        ''' Computed on first read over all of Discharge and then cached. The _MinGot flag is
        ''' cleared only in New, so later imports or count changes do not refresh the cached value.
        ''' </summary>
        ReadOnly Property MinValue() As Single
            Get
                Dim flowvalue As Single
                If Not _MinGot Then
                    _MinValue = Discharge(0)
                    For Each flowvalue In Discharge
                        If flowvalue < _MinValue Then
                            _MinValue = flowvalue
                        End If
                    Next
                    _MinGot = True
                End If
                MinValue = _MinValue
            End Get
        End Property

        Private _MaxGot As Boolean
        Private _MaxValue As Single
        ''' <summary>
        ''' Same first-read caching as MinValue, using _MaxGot.
        ''' </summary>
        ReadOnly Property MaxValue() As Single
            Get
                Dim flowvalue As Single
                If Not _MaxGot Then
                    _MaxValue = Discharge(0)
                    For Each flowvalue In Discharge
                        If flowvalue > _MaxValue Then
                            _MaxValue = flowvalue
                        End If
                    Next
                    _MaxGot = True
                End If
                MaxValue = _MaxValue
            End Get
        End Property
        ''' <summary>
        ''' Reads fileName line by line, skipping the first line as a header, and appends one value
        ''' per non-blank line, growing Discharge with ReDim Preserve. The column comes from
        ''' subItems(dType) after ReplaceBlank handles the line: eSimulation takes index 0, eObserve
        ''' index 1. Example: a header plus three value lines leaves Discharge(0..2) and a count of
        ''' 3.
        ''' </summary>
        Sub ImportDischarge(ByVal fileName As String, Optional ByVal dType As eDischargeType = eDischargeType.eSimulation)
            Dim subItems() As String
            Dim stringValue As String, Cnt As Integer
            Using objReader As New System.IO.StreamReader(fileName)
                stringValue = Nothing
                objReader.ReadLine()
                ReDim subItems(0)
                While Not objReader.EndOfStream
                    stringValue = Trim(objReader.ReadLine)
                    ' A blank line holds no value and is skipped.
                    If stringValue <> "" Then
                        ReDim Preserve Discharge(Cnt)
                        ReplaceBlank(stringValue, subItems)
                        ' Val reads the leading number of the item and gives 0 when none is found,
                        ' so malformed fields load as zero rather than failing.
                        Discharge(Cnt) = CSng(Val(subItems(dType)))
                        Cnt += 1
                        stringValue = Nothing
                    End If
                End While
                ' If the file holds only the header, Discharge keeps its previous contents while
                ' the count becomes 0.
                _CountOfSections = Cnt
                objReader.Close()
                objReader.Dispose()
            End Using
        End Sub

        ''' <summary>
        ''' Starts with a one-slot Discharge so MinValue and MaxValue can read Discharge(0) before
        ''' any import.
        ''' </summary>
        Sub New()
            _MaxGot = False
            _MinGot = False
            ReDim Discharge(0)
        End Sub
    End Class

    ''' <summary>
    ''' Describes one recorded flood: its file, name, time window and step, station and section
    ''' counts, and which precipitation interpolation methods apply. Unlike stHistoryFlood, its
    ''' count properties only store numbers and allocate nothing.
    ''' </summary>
    Public Class cFloodRecord
        ''' <summary>
        ''' Nearest, inverse-distance, Kriging and radar are single bits (1, 2, 4, 8), so they can
        ''' be Or-combined; eNotInterpoltate, 100, falls outside those combinations.
        ''' </summary>
        Enum eInterpolateType
            eNotInterpoltate = 100
            eNearestInterpolate = 1
            eInverDistInterpolate = 2
            eKrigingInterpolate = 4
            eRadarEstimatePrecipitation = 8
        End Enum

        Enum eTypeOfTime
            eMinute = 0
            eHour = 1
            eSecond = 2
        End Enum

        Private _FilePath As String
        Private _IsInterpolate As Boolean
        Private _IsRadarEstimatePrecipitation As Boolean
        Private _IsNearestInterpolate As Boolean
        Private _IsInverDistInterpolate As Boolean
        Private _IsKrigingInterpolate As Boolean

        Public FloodName As String
        Public FloodStartTime As String '洪水起始时间
        Public FloodEndTime As String '洪水结束时间
        Public IntervalOfTimeSection As Integer '时间步长
        Public TypeOfTimeSection As eTypeOfTime '时间步长数据类型

        Property FilePath() As String
            Get
                Return _FilePath
            End Get
            Set(ByVal Value As String)
                ' A path to a missing file shows a message and clears both FilePath and FloodName,
                ' so a failed assignment also drops a name set earlier.
                If Not System.IO.File.Exists(Value) Then
                    MessageBox.Show("文件" & vbNewLine & Value & vbNewLine & "不存在,洪水存储失败", "洪水存储提示")
                    _FilePath = Nothing
                    FloodName = Nothing
                Else
                    _FilePath = Value
                End If
            End Set
        End Property

        Private _CountOfRains As Integer
        Private _CountOfSections As Integer

        Property CountOfRains() As Integer
            Get
                Return _CountOfRains
            End Get
            Set(ByVal Value As Integer)
                _CountOfRains = Value
            End Set
        End Property

        Property CountOfSections() As Integer
            Get
                Return _CountOfSections
            End Get
            Set(ByVal Value As Integer)
                _CountOfSections = Value
            End Set
        End Property


        ''' <summary>
        ''' Decodes an Or-combination of the four method bits into the matching Is flags and turns
        ''' IsInterpolate on. Example: eNearestInterpolate Or eRadarEstimatePrecipitation, value 9,
        ''' sets IsNearestInterpolate and IsRadarEstimatePrecipitation. Flags are only ever set to
        ''' True here, so assigning twice accumulates methods; only New clears them.
        ''' </summary>
        WriteOnly Property InterpoleType() As eInterpolateType
            Set(ByVal Value As eInterpolateType)
                _IsInterpolate = True
                Select Case Value
                    Case eInterpolateType.eNearestInterpolate
                        _IsNearestInterpolate = True
                    Case eInterpolateType.eInverDistInterpolate
                        _IsInverDistInterpolate = True
                    Case eInterpolateType.eNearestInterpolate Or eInterpolateType.eInverDistInterpolate
                        _IsNearestInterpolate = True
                        _IsInverDistInterpolate = True
                    Case eInterpolateType.eKrigingInterpolate
                        _IsKrigingInterpolate = True
                    Case eInterpolateType.eNearestInterpolate Or eInterpolateType.eKrigingInterpolate
                        _IsKrigingInterpolate = True
                        _IsNearestInterpolate = True
                    Case eInterpolateType.eInverDistInterpolate Or eInterpolateType.eKrigingInterpolate
                        _IsKrigingInterpolate = True
                        _IsInverDistInterpolate = True
                    Case eInterpolateType.eNearestInterpolate Or eInterpolateType.eInverDistInterpolate Or eInterpolateType.eKrigingInterpolate
                        _IsNearestInterpolate = True
                        _IsInverDistInterpolate = True
                        _IsKrigingInterpolate = True
                    Case eInterpolateType.eRadarEstimatePrecipitation
                        _IsRadarEstimatePrecipitation = True
                    Case eInterpolateType.eNearestInterpolate Or eInterpolateType.eRadarEstimatePrecipitation
                        _IsNearestInterpolate = True
                        _IsRadarEstimatePrecipitation = True
                    Case eInterpolateType.eInverDistInterpolate Or eInterpolateType.eRadarEstimatePrecipitation
                        _IsInverDistInterpolate = True
                        _IsRadarEstimatePrecipitation = True
                    Case eInterpolateType.eNearestInterpolate Or eInterpolateType.eInverDistInterpolate Or eInterpolateType.eRadarEstimatePrecipitation
                        _IsNearestInterpolate = True
                        _IsInverDistInterpolate = True
                        _IsRadarEstimatePrecipitation = True
                    Case eInterpolateType.eKrigingInterpolate Or eInterpolateType.eRadarEstimatePrecipitation
                        _IsKrigingInterpolate = True
                        _IsRadarEstimatePrecipitation = True
                    Case eInterpolateType.eNearestInterpolate Or eInterpolateType.eKrigingInterpolate Or eInterpolateType.eRadarEstimatePrecipitation
                        _IsNearestInterpolate = True
                        _IsKrigingInterpolate = True
                        _IsRadarEstimatePrecipitation = True
                    Case eInterpolateType.eInverDistInterpolate Or eInterpolateType.eKrigingInterpolate Or eInterpolateType.eRadarEstimatePrecipitation
                        _IsInverDistInterpolate = True
                        _IsKrigingInterpolate = True
                        _IsRadarEstimatePrecipitation = True
                    Case eInterpolateType.eNearestInterpolate Or eInterpolateType.eInverDistInterpolate Or eInterpolateType.eKrigingInterpolate Or eInterpolateType.eRadarEstimatePrecipitation
                        _IsNearestInterpolate = True
                        _IsInverDistInterpolate = True
                        _IsKrigingInterpolate = True
                        _IsRadarEstimatePrecipitation = True
                    ' Any value outside the listed combinations, eNotInterpoltate and 0 included,
                    ' turns IsInterpolate off again but leaves the method flags as they were.
                    Case Else
                        _IsInterpolate = False
                End Select
            End Set
        End Property


        ''' <summary>
        ''' Setting it directly does not touch the method flags.
        ''' </summary>
        Property IsInterpolate() As Boolean
            Get
                Return _IsInterpolate
            End Get
            Set(ByVal Value As Boolean)
                _IsInterpolate = Value
            End Set
        End Property

        ReadOnly Property IsRadarEstimatePrecipitation() As Boolean
            Get
                Return _IsRadarEstimatePrecipitation
            End Get
        End Property
        ReadOnly Property IsNearestInterpolate() As Boolean
            Get
                Return _IsNearestInterpolate
            End Get
        End Property
        ReadOnly Property IsInverDistInterpolate() As Boolean
            Get
                Return _IsInverDistInterpolate
            End Get
        End Property
        ReadOnly Property IsKrigingInterpolate() As Boolean
            Get
                Return _IsKrigingInterpolate
            End Get
        End Property


        ''' <summary>
        ''' All method flags and IsInterpolate start False and FloodName starts as Nothing, matching
        ''' a record with no interpolation chosen.
        ''' </summary>
        Sub New()
            FloodName = Nothing
            _IsNearestInterpolate = False
            _IsInverDistInterpolate = False
            _IsKrigingInterpolate = False
            _IsRadarEstimatePrecipitation = False
            _IsInterpolate = False
        End Sub

    End Class


End Module
