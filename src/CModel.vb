' Runs a grid-based rainfall-runoff simulation. run reads a project configuration through
' CFilesConfig, loads a stack of ASCII raster grids that must share one header, derives channel
' geometry and a flow-routing order, then steps through time. At each step it writes simulated and
' observed outlet discharge side by side to a tab-separated file. Every grid is a flat row-major
' array indexed row*ncols+col and held as a class field, so the routines share state only through
' these fields and the order in which run calls them matters. Each time step imports a
' precipitation grid, runs the per-cell water balance in GenerationFlow, turns ponded water into
' surface runoff, and then repeats subsurface, hillslope and channel routing numRoute times. The
' subsurface, hillslope, kinematic and diffusive routines visit cells in the upstream-first order
' that HydroAnalyze builds, so a cell's inflow in grdQin is complete before that cell is solved.
#Region "命名空间引用"
Imports System.IO
Imports System.Diagnostics
Imports System.Windows.Forms
#End Region

''' <summary>
''' 模型运行的主要任务执行类，实现了水流过程的计算
''' </summary>
Public Class CModel

#Region "事件声明"
    ''' <summary>
    ''' 模型核心计算开始执行时触发的事件，事件提示信息的实际类型为System.Int32，
    ''' 表示了此次循环的总单元数
    ''' </summary>
    ''' <remarks>事件总体上进行2个层次的划分，对应的循环数分别为(最外层)时段循环数和(内部)河段循环数</remarks>
    Public Event StartRun(ByVal sender As Object, ByVal e As StartRunEventArgs)

    ''' <summary>
    ''' 模型核心计算正在执行时触发的事件，事件提示信息的实际类型为System.Double，
    ''' 表示了当前处理的单元在总单元数中的比例（值在0--1之间）
    ''' </summary>
    Public Event Running(ByVal sender As Object, ByVal e As RunningEventArgs)

    ''' <summary>
    ''' 模型核心计算结束运行时触发的事件，事件不包含类型
    ''' </summary>
    Public Event EndRun(ByVal sender As Object, ByVal e As System.EventArgs)

#End Region
#Region "事件定义"
    ''' <summary>
    ''' 模型核心计算刚开始执行时的事件参数定义
    ''' </summary>
    Public Class StartRunEventArgs
        Inherits System.EventArgs
        Private _totalUnits As System.Int32

        ''' <summary>
        ''' Declared without an As clause, so the property returns Object and callers must convert
        ''' it; run passes the step count minus one.
        ''' </summary>
        Public ReadOnly Property TotalUnits()
            Get
                Return _totalUnits
            End Get
        End Property

        Public Sub New(ByVal _totalUnits As System.Int32)
            Me._totalUnits = _totalUnits
        End Sub
    End Class
    ''' <summary>
    ''' 模型核心计算执行中的事件参数定义
    ''' </summary>
    Public Class RunningEventArgs
        Inherits System.EventArgs
        Private _rate As System.Double

        ''' <summary>
        ''' Also typed as Object; run supplies curStep divided by the step count, so the last step
        ''' reports exactly 1.
        ''' </summary>
        Public ReadOnly Property Rate()
            Get
                Return _rate
            End Get
        End Property

        Public Sub New(ByVal _rate As System.Double)
            Me._rate = _rate
        End Sub
    End Class

#End Region
#Region "变量声明"
    ''' <summary>
    ''' 结构声明
    ''' </summary>
    Private Structure grdheader
        ''' <summary>
        ''' Header of an ASCII raster. Getgridinfo and every Import overwrite the single Gridinfo
        ''' instance, so all grids that are read must share the same dimensions and NODATA value.
        ''' </summary>
        Dim ncols As Integer
        Dim nrows As Integer
        Dim xllcorner As Double
        Dim yllcorner As Double
        ''' <summary>
        ''' NODATA_value is an integer, so CInt rounds a fractional header value; cellsize keeps its
        ''' fraction.
        ''' </summary>
        Dim cellsize As Double
        Dim NODATA_value As Integer
    End Structure
    Private Structure xDATE
        Dim Year As Integer
        Dim Month As Integer
        Dim Day As Integer
        Dim Hour As Integer
        Dim Min As Integer
        Dim Sec As Integer
    End Structure
    Private Structure SoilProperty
        Dim ID As Integer
        Dim Name() As Char
        Dim Zs As Double     '土壤深度
        Dim Csat As Double   '土壤饱和度
        Dim Cfc As Double    '田间含水量
        Dim Ks As Double     '土壤饱和导水率
        Dim b As Double      '土壤结构系数
    End Structure
    Private Structure LanduseProperty
        Dim ID As Integer
        Dim Name() As Char
        Dim Fper As Double   '不透水百分比
        Dim Iu As Double     '截留量
        Dim LAI As Double    '叶面积指数
        Dim v As Double
        Dim n As Double     '叶面Mnning系数
    End Structure
    Private Structure PrecipControl
        Dim ID As Integer
        Dim type As Integer   'assign the interplot of precipitation type,value is "1"--thiessen method value is "2"--inverse distance weighted method
        Dim value As Double   'assign the value of precipitation type ,\"1\"--thiessen method value is the distance from rain gauge to the center of cell;\"2\"--inverse distance weighted method value is the power
        Dim filename() As Char  'return dataset of Precipitation time series
    End Structure
    Private Structure RainGage
        Dim ID As Integer     '雨量站号
        Dim ChName As Char    '雨量站中文名
        Dim SID As String     '世界气象组织规定的雨量站号(1、2、3位表示所在大洲的序号、第4位表示所在国家或地区的序号，第5位表示地区、第67位表示测站序号
        Dim x As Double
        Dim y As Double
        Dim Enname As Char    '雨量站英文名PinYin 
    End Structure
    Private Structure ChannelProperty
        Dim ID As Integer
        Dim width As Double    '底宽
        Dim sslope As Double   '边坡
        Dim bslope As Double   '底坡
        Dim param1 As Double
        Dim param2 As Double
        Dim param3 As Double
        Dim param21 As Double   '高程计算参数
        Dim param22 As Double   '高程计算参数
        Dim param23 As Double   '高程计算参数
    End Structure
    Private Structure OutletProperty
        Dim ID As Integer
        Dim Area As Double
        Dim Qs As Double
        Dim Qg As Double
        Dim Q As Double
    End Structure

    '定义前向雨量因子编码
    Const east As Integer = 1
    ''' <summary>
    ''' Direction codes are the eight single-bit values running clockwise from east (east 1,
    ''' southeast 2, south 4 … north 64, northeast 128). grdFlowDir stores one per cell, and
    ''' nextCell, prevCell and cellLength all decode this same set.
    ''' </summary>
    Const seast As Integer = 2
    Const south As Integer = 4
    Const wsouth As Integer = 8
    Const west As Integer = 16
    Const wnorth As Integer = 32
    Const north As Integer = 64
    Const neast As Integer = 128
    Const mid As Integer = 0

    '模型参数变量声明
    Private grddirect() As Integer   '临时流向栅格
    Private numSoilTab As Integer    '土壤属性总数
    Private numLanduseTab As Integer    '土地利用属性总数
    Private arySoilProp() As SoilProperty  '土壤属性表数组
    Private aryLanduseProp() As LanduseProperty  '土地利用表属性数组
    Private grdLanduse_Fper() As Double   '土地利用栅格—不透水百分比
    Private grdLanduse_Iu() As Double    '土地利用栅格—截留量
    Private grdLanduse_LAI() As Double    '土地利用栅格—叶面积指数
    Private grdLanduse_v() As Double
    Private grdLanduse_n() As Double   '土地利用栅格--叶面Mnning系数
    Private grdSoil_Zs() As Double    '土壤类型栅格—土壤深度
    Private grdSoil_Csat() As Double   '土壤类型栅格—土壤饱和度
    Private grdSoil_Cfc() As Double    '土壤类型栅格—田间含水量
    Private grdSoil_Ks() As Double    '土壤类型栅格—土壤饱和导水率
    Private grdSoil_b() As Double     '土壤类型栅格—土壤结构系数
    Private numRainGage As Integer      '雨量站总数
    Private aryRainGage() As RainGage    '雨量站点数组
    Private aryPrecipCon() As PrecipControl  '降水插值控制参数结构
    Private aryPrecipValue(,) As Double  '降水插值计算得到的降雨强度数组
    Private grdPrecip() As Double   '降水强度临时栅格
    Private time_unit As Char    'assign timeStep type to Output timeseries data
    Private time_start As xDATE    'assign the start of time 
    Private time_end As xDATE      'assign the end of time
    ''' <summary>
    ''' run divides the configured value by 60, so after loading it is in hours; a configured 60
    ''' becomes 1.
    ''' </summary>
    Private time_delta As Double   ' timeStep interval-in min--refers to the time_delta of precipitation
    ''' <summary>
    ''' Also divided by 60 on load, then reset to time_delta/numRoute so the routing sub-steps tile
    ''' one rainfall step exactly.
    ''' </summary>
    Private runoff_delta As Double   ' runoff interval-in min--refers to the time_delta of runoff
    Private numStep As Integer    'the total time steps which calculates
    Private curStep As Integer    'the current number of steps 
    Private numRoute As Integer    'the total time steps of different route calculation
    Private aryRunTime() As xDATE   'a series of the time of running

    Private p_num As Integer          '属性传递循环遍历变量
    Private p_time As DateTime        '属性传递的时间轴遍历变量
    Private grdWc() As Double         '截留初损层蓄量
    Private grdSlopeDepth() As Double    '地面积蓄深度
    Private grdWu() As Double         '非饱和土壤蓄水量
    Private grdCcur() As Double           '土壤饱和度
    Private grdQlat() As Double         '饱和壤中流
    Private grdWQlat() As Double        '未加入河道前的总壤中流
    Private grdRs() As Double          '地表径流量
    Private grdQper() As Double          '深层渗漏量
    Private grdQg() As Double         '地表径流量
    Private grdEp() As Double        '潜在蒸散发
    Private grdEa() As Double         '实际蒸散发
    Private grdFlowDepth() As Double   '水流深度
    Private grdFlowDepthTemp() As Double  '暂时水流深度
    Private grdQin() As Double     '上游流量
    Private grdChanH() As Double   '河道断面内的水深
    Private grdFlowQ() As Double    '地表水均匀流量
    Private grdFlowQTemp() As Double  '暂时的地面水均匀流量
    Private grdFlowQPrt() As Double  '地表平均流量
    Private grdFlowH() As Double         '水流深(m)
    Private grdAlpha() As Double       '河道宽度和底宽
    Private grdAccumInf() As Double       '按高斯同余法计算霍顿曲线（当前）下截留值
    ''' <summary>
    ''' Holds the result of Val but is typed as Object, so the arithmetic InitStepVar does with it
    ''' is late-bound.
    ''' </summary>
    Private base_flow As Object          '基流密度
    ''' <summary>
    ''' Threshold on grdFlowAccum, which counts cells. A cell with a count above it is routed as
    ''' channel, and a cell at or below it as hillslope. run replaces this default with the
    ''' configured Accum_Num plus one.
    ''' </summary>
    Private Accum_area As Double = 2              '河道计算的起点控制面积，单位是平方公里
    '执行运行的内存空间变量
    Private grdSubbasin() As Double           '子流域栅格
    Private grdFlowDir() As Double            '地表水流向
    Private grdManning() As Double             'manning系数
    Private grdSlope() As Double                '地面坡度
    '预先计算与赋初值的变量
    Private grdChannelType() As Double           '河道断面类型
    Private grdSoilType() As Double              '土壤类型编号
    Private grdLanduseType() As Double            '土地利用类型编号

    ''' <summary>
    ''' The water-balance routines give type 2 cells the full canopy, soil and infiltration
    ''' treatment and treat any other value as pass-through. The diffusive channel routine instead
    ''' uses type 1 to skip its storage solve.
    ''' </summary>
    Private grdCellType() As Double    '单元类型 1--坡面 2--河网

    '全局变量
    Private water As Double = 80     '水体系数
    ''' <summary>
    ''' water and town are land-use codes compared with grdLanduseType. The kinematic channel
    ''' routine passes water cells' inflow straight through, and Evaporation gives town cells zero
    ''' demand.
    ''' </summary>
    Private town As Double = 100   '城市系数

    '汇流路由相关计算声明的变量
    Private grdFlowAccum() As Double       '累计水流栅格
    ''' <summary>
    ''' Upstream-first sequence number of each cell, assigned by FlowCalID. It is 0 for basin cells
    ''' not reached from the outlet and NODATA outside the subbasins.
    ''' </summary>
    Private grdFlowCalID() As Double          '子流域内部的水流编号
    ''' <summary>
    ''' Pairs of 1-based (column, row) in the same upstream-first order. Entry k of the sequence
    ''' sits at positions 2(k-1) and 2(k-1)+1, and every routing loop walks it from the start.
    ''' </summary>
    Private aryFlowCalCR() As Double      '流数组
    Private outlet_col As Integer      '出口所在列号
    Private outlet_row As Integer      '出口所在行号
    ''' <summary>
    ''' Largest accumulation count in the grid. It is used as the number of entries the routing
    ''' loops read from aryFlowCalCR.
    ''' </summary>
    Private outlet_accum As Integer      '子流域出口点的累计水流面积
    Private numSubbasin As Integer     '子流域数
    ''' <summary>
    ''' Never written in this class, so every subbasin ID from 0 to 11 maps to outlet entry 0. With
    ''' numSubbasin set to 1, only aryOutletProp(0) is reset and read by run.
    ''' </summary>
    Private subID2aryID(11) As Integer      '子流域索引数组
    Private aryOutletProp(11) As OutletProperty     '出口断面属性数组
    Private numChannelType As Integer    '河道类型数
    Private aryChannelProp() As ChannelProperty    '河道类型数组
    Private grdBottomWidth() As Double      '河道底宽
    Private grdBottomSlope() As Double      '河道底坡
    Private grdSideSlope() As Double        '边坡
    Private grdChannelParam1() As Double      '河道参数
    Private grdChannelParam2() As Double      '河道参数
    Private grdChannelParam3() As Double      '河道参数
    Private grdChannelParam21() As Double       '计算参数
    Private grdChannelParam22() As Double       '计算参数
    Private grdChannelParam23() As Double       '计算参数

    ' 辅助定义变量
    Private dirName As String         ' 模型数据存储绝对路径，用于实际的工作
    Private outFolder As String = Nothing       ' 模型输出结果保存目录名
    Private Gridinfo As grdheader     '栅格头信息结构
    Private obsDischarge() As Double     '观测流量过程数组
    Private numCell As Integer       '模型计算使用的子流域总数

    '相关参数定义
    Private paramNK As Double = 0.07
    Private paramNN As Double = 1.33
    Private LMScale As Integer      '小流域尺度#1--1km,#2>=2km
    Private Runoff_means As Integer     '产汇流计算方法
    Private Rain_means As Integer     '降雨处理方法  
    ''' <summary>
    ''' Initial soil moisture on a 0–100 scale; InitStepVar maps 50 to field capacity and 100 to
    ''' saturation.
    ''' </summary>
    Private PcurWater As Double    '田间持水量

    '临时计算用前一时段变量
    Private Ep_c As Double      '前一时刻截留初损空余容量
    Private Ea_c As Double       '截留的实际蒸发
    Private Pn As Double      '穿透雨强
    Private Ep_u As Double     '前一时刻非饱和土壤空余容量
    Private Ea_u As Double       '实际蒸发
    Private Pu As Double      '入渗雨强
    Private Ep_s As Double     '前一时刻坡面积蓄空余空间
    Private Ea_s As Double       '坡面积蓄实际蒸发
#End Region



#Region "模型运行函数的实现"
    '''<summary>Execute the hydrological model and finish the parameter tranlate calssifier
    '''</summary>
    Public Function run(ByVal ConfigFilePath As String)
        ' Drives the whole simulation and returns 1. The order matters: the subbasin header sizes
        ' the grids, and each Import then refills Gridinfo and reallocates its target. channelType
        ' must run once after the channel grids load, HydroAnalyze needs grdFlowDir before the
        ' time loop, and InitStepVar runs once so that storages carry over from step to step.
        Dim grdFile As New CFilesConfig()
        Dim Textfile As Integer
        Dim Scount As Integer, num_TSstep As Double
        Dim ObsDischargeFn, simFileName As String
        Dim ts As Integer, strDate As String
        Dim rainFile As String, Rs_Filename As String, ObsRain_num As String
        Dim basePrecipValues(0) As String
        Dim SimEvaFile As String, lstrInput As String
        Dim tmpVal As Double
        With grdFile
            grdFile.filename = ConfigFilePath
            'initialize the file configuration variables with project-setting XML file,such as paths and datafiles of landuse,soil,DEM and so on.
            grdFile.LoadConfig()
            dirName = .WorkSpace
            outFolder = dirName & "\" & .FolderOfResult & "\"
            ' Both intervals are divided by 60, so 60 becomes 1 and 30 becomes 0.5; all later
            ' rates and sub-step lengths use these converted values.
            time_delta = Val(.Time_Delta)
            time_delta = time_delta / 60
            runoff_delta = Val(.Simu_Delta)
            runoff_delta = runoff_delta / 60
            base_flow = Val(.Base_Flow)
            Runoff_means = Val(.AlgoRivConFlux)
            lstrInput = .dataSubbasin
            ' This header sizes every ReDim below. Each array gets ncols*nrows+1 elements because
            ' ReDim takes an upper bound.
            Call Getgridinfo(lstrInput, Gridinfo)
            ReDim grdSoilType(Gridinfo.ncols * Gridinfo.nrows)
            ReDim grdLanduseType(Gridinfo.ncols * Gridinfo.nrows)
            ReDim grdSubbasin(Gridinfo.nrows * Gridinfo.ncols)
            ReDim grdSlope(Gridinfo.nrows * Gridinfo.ncols)
            ReDim grdManning(Gridinfo.nrows * Gridinfo.ncols)
            ReDim grdChannelType(Gridinfo.nrows * Gridinfo.ncols)
            ReDim grdWc(Gridinfo.ncols * Gridinfo.nrows)
            ReDim grdSlopeDepth(Gridinfo.ncols * Gridinfo.nrows)
            ReDim grdWu(Gridinfo.ncols * Gridinfo.nrows)
            ReDim grdCcur(Gridinfo.ncols * Gridinfo.nrows)
            ReDim grdQlat(Gridinfo.ncols * Gridinfo.nrows)
            ReDim grdWQlat(Gridinfo.ncols * Gridinfo.nrows)
            ReDim grdRs(Gridinfo.ncols * Gridinfo.nrows)
            ReDim grdQper(Gridinfo.ncols * Gridinfo.nrows)
            ReDim grdQg(Gridinfo.ncols * Gridinfo.nrows)
            ReDim grdEp(Gridinfo.ncols * Gridinfo.nrows)
            ReDim grdEa(Gridinfo.ncols * Gridinfo.nrows)
            ReDim grdFlowDepth(Gridinfo.ncols * Gridinfo.nrows)
            ReDim grdFlowDepthTemp(Gridinfo.ncols * Gridinfo.nrows)
            ReDim grdChanH(Gridinfo.ncols * Gridinfo.nrows)
            ReDim grdQin(Gridinfo.ncols * Gridinfo.nrows)
            ReDim grdFlowQ(Gridinfo.ncols * Gridinfo.nrows)
            ReDim grdFlowQTemp(Gridinfo.ncols * Gridinfo.nrows)
            ReDim grdFlowQPrt(Gridinfo.ncols * Gridinfo.nrows)
            ReDim grdFlowH(Gridinfo.ncols * Gridinfo.nrows)
            ReDim grdPrecip(Gridinfo.ncols * Gridinfo.nrows)
            ReDim grdAlpha(Gridinfo.ncols * Gridinfo.nrows)
            ReDim grdAccumInf(Gridinfo.ncols * Gridinfo.nrows)
            ReDim grdSoil_Csat(Gridinfo.ncols * Gridinfo.nrows)
            ReDim grdBottomWidth(Gridinfo.ncols * Gridinfo.nrows)
            ReDim grdBottomSlope(Gridinfo.ncols * Gridinfo.nrows)
            ReDim grdSideSlope(Gridinfo.ncols * Gridinfo.nrows)
            ReDim grdChannelParam1(Gridinfo.ncols * Gridinfo.nrows)
            ReDim grdChannelParam2(Gridinfo.ncols * Gridinfo.nrows)
            ReDim grdChannelParam3(Gridinfo.ncols * Gridinfo.nrows)
            ReDim grdChannelParam21(Gridinfo.ncols * Gridinfo.nrows)
            ReDim grdChannelParam22(Gridinfo.ncols * Gridinfo.nrows)
            ReDim grdChannelParam23(Gridinfo.ncols * Gridinfo.nrows)
            ReDim grdCellType(Gridinfo.ncols * Gridinfo.nrows)


            '读入属性表格数据
            '读入子流域信息
            Call Import(lstrInput, grdSubbasin)
            '8 Manning
            lstrInput = .paramManning
            Call Import(lstrInput, grdManning)
            '9 坡度
            lstrInput = .paramSlope
            Call Import(lstrInput, grdSlope)
            '10 mapFlowDirection
            lstrInput = .paramFlowDirection
            Call Import(lstrInput, grdFlowDir)
            '11 Cell Type
            lstrInput = .paramCellType
            Call Import(lstrInput, grdCellType)
            '12 mapSoil_Zs
            lstrInput = .grdSoil_Zs
            tmpVal = Val(.Weight_Zs)
            ' The weight multiplies every non-NODATA value, so the soil and land-use parameter
            ' grids are scaled by their configured weights while the type and channel grids keep
            ' weight 1.
            Call Import(lstrInput, grdSoil_Zs, tmpVal)
            '13 mapSoil_Csat
            lstrInput = .grdSoil_Csat
            tmpVal = Val(.Weight_Csat)
            Call Import(lstrInput, grdSoil_Csat, tmpVal)
            '14 mapSoil_Cfc
            lstrInput = .grdSoil_Cfc
            tmpVal = Val(.Weight_Cfc)
            Call Import(lstrInput, grdSoil_Cfc, tmpVal)
            '15 mapSoil_Ks
            lstrInput = .grdSoil_Ks
            tmpVal = Val(.Weight_Ks)
            Call Import(lstrInput, grdSoil_Ks, tmpVal)
            '16 mapSoil_b
            lstrInput = .grdSoil_b
            tmpVal = Val(.Weight_b)
            Call Import(lstrInput, grdSoil_b, tmpVal)
            '17 mapLanduse
            lstrInput = .dataLanduse
            Call Import(lstrInput, grdLanduseType)
            '18 mapLanduse_v
            lstrInput = .grdLanduse_v
            tmpVal = Val(.Weight_v)
            Call Import(lstrInput, grdLanduse_v, tmpVal)
            '19 mapLanduse_Iu
            lstrInput = .grdLanduse_Iu
            tmpVal = Val(.Weight_Iu)
            Call Import(lstrInput, grdLanduse_Iu, tmpVal)
            '20 mapLanduse_LAI
            lstrInput = .grdLanduse_LAI
            tmpVal = Val(.Weight_LAI)
            Call Import(lstrInput, grdLanduse_LAI, tmpVal)
            '21 mapLanduse_Fper
            lstrInput = .grdLanduse_Fper
            tmpVal = Val(.Weight_Fper)
            Call Import(lstrInput, grdLanduse_Fper, tmpVal)
            '22 mapLanduse_n
            lstrInput = .grdLanduse_n
            tmpVal = Val(.Weight_n)
            Call Import(lstrInput, grdLanduse_n, tmpVal)
            '23 mapRiverBottomWidth
            lstrInput = .paramRiverBottomWidth
            Call Import(lstrInput, grdBottomWidth)
            '24 mapRiverBottomSlope
            lstrInput = .paramRiverBottomSlope
            Call Import(lstrInput, grdBottomSlope)
            '25 mapRiverSideSlope
            lstrInput = .paramRiverSideSlope
            Call Import(lstrInput, grdSideSlope)

            ' 河道类型参数获取
            Call channelType()
            '  初始化单元
            numCell = Gridinfo.ncols * Gridinfo.nrows
            ' Converts each basin cell's slope from degrees to its sine, after raising anything
            ' below 0.0001 degrees to that floor; 5 degrees becomes sin(5/57.29578) = 0.0872. The
            ' sine is what SlopeKinematicRoute and InterKinematicRoute read.
            For i As Integer = 0 To numCell - 1
                If grdSubbasin(i) <> Gridinfo.NODATA_value Then
                    '如果地表坡度为0，会导致流速功能除数为0，
                    '程序就会退出，所以增加此段，当坡度为0时，
                    '坡度设为0.0001。
                    Dim d_tmpSlope As Double = grdSlope(i)
                    If d_tmpSlope < 0.0001 Then
                        d_tmpSlope = 0.0001
                    End If
                    grdSlope(i) = Math.Sin(d_tmpSlope / 57.29578)
                End If
            Next

            '降雨演算的时间步
            numRoute = CInt(Int(time_delta / runoff_delta))
            ' numRoute is the whole number of routing sub-steps per rainfall step, at least one.
            ' runoff_delta is then reset so the sub-steps tile the step exactly: with 1 and 0.4167
            ' (60 and 25 before conversion), the ratio 2.4 truncates to 2 and runoff_delta becomes
            ' 0.5.
            If numRoute < 1 Then
                numRoute = 1
            End If
            runoff_delta = time_delta / (numRoute * 1.0)       '演算用时间步(min)

            '相关的初值设置
            numSubbasin = 1
            '初值
            PcurWater = .paramSoilWater
            '降雨量处理方法
            Rain_means = Val(.RnTypeOfInterpolation)
            '流量过程
            ObsDischargeFn = .ObsDischarge
            '总的时段数
            num_TSstep = Val(.RnCountOfTimes)
            numStep = num_TSstep
            strDate = Nothing
            ' Input returns comma- or line-delimited fields. The first read discards a header
            ' field; each later record is split on blanks and its second token is taken as that
            ' step's observed flow. The file must hold at least num_TSstep records after the
            ' header.
            Textfile = FileSystem.FreeFile()
            FileOpen(Textfile, ObsDischargeFn, OpenMode.Input)
            Input(Textfile, strDate)
            ReDim obsDischarge(num_TSstep)
            For ts = 0 To num_TSstep - 1
                Input(Textfile, strDate)
                Call ReplaceBlank(strDate, basePrecipValues)
                obsDischarge(ts) = Val(basePrecipValues(1))
            Next
            FileClose(Textfile)

            ' TotalUnits is one less than the step count, while Running reports
            ' curStep/num_TSstep.
            RaiseEvent StartRun(Me, New StartRunEventArgs(num_TSstep - 1))

            '临时以输出
            simFileName = .simuDischarge    '模拟的流量过程
            SimEvaFile = .simuEvap
            If Not SimEvaFile Is Nothing Then

            End If
        End With



        '河道子流域的特征参数
        Call HydroAnalyze()
        Textfile = FileSystem.FreeFile()
        FileClose(Textfile)
        '打开模拟流量文件
        FileSystem.FileOpen(1, outFolder & simFileName, OpenMode.Output)
        Dim Sc As Integer = 1
        Dim RainName(num_TSstep) As String
        numCell = Gridinfo.ncols * Gridinfo.nrows
        Print(1, "sim", vbTab)
        Print(1, "obs", vbNewLine)
        ' Overrides the field default, so the channel threshold becomes the configured count plus
        ' one cell.
        Accum_area = Val(grdFile.Accum_Num) + 1
        '初始化歩内变量
        Call InitStepVar()
        Scount = numStep / 10
        For curStep = 1 To numStep
            RaiseEvent Running(Me, New RunningEventArgs(curStep / num_TSstep))
            ' Step k uses the k-th precipitation grid name from the configuration. Import replaces
            ' grdPrecip wholesale, including its NODATA cells.
            RainName(curStep - 1) = grdFile.RnValues(curStep - 1)
            Call Import(RainName(curStep - 1), grdPrecip)
            ' Format with "0##" pads to three digits and the interpolation code is put in front,
            ' so Rain_means 1 and step 7 give "1007" and the name obsRain1007.asc.
            ObsRain_num = Format(curStep, "0##")
            ObsRain_num = Rain_means & ObsRain_num
            rainFile = (outFolder & "obsRain" & ObsRain_num & ".asc")
            Rs_Filename = outFolder & "Rs" & ObsRain_num & "_" & Sc.ToString & "%.asc"
            '当前蒸发量初始化
            Call InitStepEvap()
            '径流产生计算
            Call GenerationFlow(1)
            '特征参数:段内流速及汇流时间计算
            '因为超过5个流域的时候，计算效率比较慢，所以将计算放在此处
            '可以明显提高效率
            Call VelocityRoute()
            '坡面汇流的计算
            For ir As Integer = 1 To numRoute
                ' Each sub-step runs subsurface, hillslope and channel routing in that order. The
                ' first two add to grdQin, and ChannelRoute reads grdQin and clears it for every
                ' routed cell. Method 3, diffusive, is fixed here.
                Call InterRoute()
                Call OverlandRoute()
                Call ChannelRoute(3)
            Next ir
            ' Every routing routine zeroes Qg and Qs at its start, and none of them assigns Qg
            ' later, so this sum is the Qs left by the last channel pass.
            aryOutletProp(0).Q = aryOutletProp(0).Qg + aryOutletProp(0).Qs
            Print(1, aryOutletProp(0).Q, vbTab)
            Print(1, obsDischarge(curStep - 1), vbNewLine)
        Next curStep
        FileSystem.FileClose(1)
        RaiseEvent EndRun(Me, System.EventArgs.Empty)
        Return 1
    End Function

    ''' <summary>导入单个配置参数表
    ''' <para>filePath字符串类型,产生此字符串的原因还没有明确，可能这样更方便一些．</para>
    ''' </summary>
    Private Sub Import(ByVal FilName As String, ByRef grd() As Double, Optional ByVal Weight As Double = 1)
        ' Reads one ASCII raster: six header lines into the shared Gridinfo, then ncols*nrows
        ' values in row-major order. A value equal to NODATA is stored unchanged and any other is
        ' multiplied by Weight, so NODATA survives scaling. Unlike Getgridinfo, the corner
        ' coordinates pass through CInt and are rounded. On any exception the file is closed, a
        ' message box is shown, and the caller continues with whatever the array holds.
        Dim GridFileHandle As Integer = FileSystem.FreeFile()
        Dim I As Integer
        Dim strData(10) As String
        Dim strRecordLine As String
        Dim dblData As Double
        Try
            ' Lets the form process pending messages between the many grid reads.
            Application.DoEvents()
            FileSystem.FileOpen(GridFileHandle, FilName, OpenMode.Input, OpenAccess.Read)
            strRecordLine = Nothing
            FileSystem.Input(GridFileHandle, strRecordLine)
            Call ReplaceBlank(strRecordLine, strData)
            Gridinfo.ncols = CInt(strData(1))
            FileSystem.Input(GridFileHandle, strRecordLine)
            Call ReplaceBlank(strRecordLine, strData)
            Gridinfo.nrows = CInt(strData(1))
            FileSystem.Input(GridFileHandle, strRecordLine)
            Call ReplaceBlank(strRecordLine, strData)
            Gridinfo.xllcorner = CInt(strData(1))
            FileSystem.Input(GridFileHandle, strRecordLine)
            Call ReplaceBlank(strRecordLine, strData)
            Gridinfo.yllcorner = CInt(strData(1))
            FileSystem.Input(GridFileHandle, strRecordLine)
            Call ReplaceBlank(strRecordLine, strData)
            Gridinfo.cellsize = CDbl(strData(1))
            FileSystem.Input(GridFileHandle, strRecordLine)
            Call ReplaceBlank(strRecordLine, strData)
            Gridinfo.NODATA_value = CInt(strData(1))
            ' Reallocates the caller's array even though run already sized it; because the
            ' parameter is ByRef, the caller sees the new array.
            ReDim grd(Gridinfo.ncols * Gridinfo.nrows)

            For I = 0 To Gridinfo.ncols * Gridinfo.nrows - 1
                FileSystem.Input(GridFileHandle, dblData)
                If dblData <> Gridinfo.NODATA_value Then
                    grd(I) = dblData * Weight
                Else
                    grd(I) = dblData
                End If
            Next
            FileSystem.FileClose(GridFileHandle)
        Catch ex As Exception
            FileSystem.FileClose(GridFileHandle)
            MessageBox.Show("Exception Source:" & ex.Source & vbNewLine & "Exception Message:" & ex.Message & vbNewLine, "错误消息")
        End Try

    End Sub

    ''' <summary>分隔字符串</summary>
    Private Sub ReplaceBlank(ByVal strIn As String, ByRef strOut() As String)
        ' Turns a whitespace-separated record into tokens: nulls, tabs and line breaks become
        ' spaces, runs of spaces collapse, and the string splits on the remaining single spaces.
        ' "ncols<TAB>120" becomes {"ncols", "120"}, which is why callers read element 1. A line
        ' that starts with a blank gives an empty first token and shifts the value to element 2.
        Try
            strIn = strIn.Replace(vbNullChar, " ")
            strIn = strIn.Replace(vbTab, " ")
            strIn = strIn.Replace(vbNewLine, " ")
            ' The loop stops once the last double space sits at index 0, so a leading pair of
            ' spaces is left in place.
            While strIn.LastIndexOf(Space(2)) > 0
                strIn = strIn.Replace(Space(2), Space(1))
            End While
            strIn = strIn.Replace(Space(1), "|")
            strOut = strIn.Split("|"c)
        Catch ex As Exception
            MessageBox.Show("Exception Source:" & ex.Source & vbNewLine & "Exception Message:" & ex.Message & vbNewLine, "错误消息")
        End Try
    End Sub

    ''' <summary>基流计算
    ''' <para>模型运行中基流分割用指数衰退的方式将直接产流分割为地表径流与地下径流，
    ''' 再与地下径流的原始小汇流计算结果加和，获取正常的地下径流。</para>
    ''' </summary>
    Private Sub Baseflow(ByVal i As Integer)
        ' Exponential recession of baseflow toward deep percolation: each call keeps 99.95% of the
        ' previous grdQg and adds 0.05% of grdQper. With Qg 1 and Qper 3 the result is 0.9995 +
        ' 0.0015 = 1.001. GenerationFlow calls it once per basin cell per time step.
        Dim Uc As Double           '地下径流的退水系数
        Uc = 0.9995
        grdQg(i) = Uc * grdQg(i) + (1 - Uc) * grdQper(i)
    End Sub


    ''' <summary>河道汇流计算方法选择</summary>
    Private Sub ChannelRoute(ByVal means_runoff As Integer)
        '通过计算确定是哪一个河道流量的计算
        If means_runoff = 1 Then
            ' Dispatches by code: 1 is a nonlinear reservoir, 2 a kinematic wave and 3 a diffusive
            ' wave. Any other code does no channel routing and leaves grdQin uncleared.
            Call ChannelNonlinearRoute()
        End If
        If means_runoff = 2 Then
            Call ChannelKinematicRoute()
        End If
        If means_runoff = 3 Then
            Call ChannelDiffusiveRoute()
        End If
    End Sub

    ''' <summary>
    ''' Solves each channel cell for its discharge with an implicit kinematic wave in Manning form,
    ''' where flow area is alpha*Q^0.6. Cells are visited in aryFlowCalCR's upstream-first order, so
    ''' grdQin already holds all upstream discharge; hillslope cells at or below Accum_area are
    ''' skipped. After the sweep, each routed cell's discharge becomes grdFlowQTemp, the previous
    ''' value for the next pass, grdFlowQPrt gets it divided by 3600, and grdQin is cleared.
    ''' </summary>
    Private Sub ChannelKinematicRoute()
        Dim l_Length As Double
        Dim x As Integer
        Dim y As Integer
        Dim alpha As Double
        Dim m As Double
        Dim i As Double
        Dim fk_old As Double
        Dim fk As Double
        Dim P As Double
        Dim dt As Double = runoff_delta
        Dim cellsize As Double
        Dim subid As Integer
        Dim dir As Integer
        Dim downX As Integer
        Dim downY As Integer
        Dim n As Integer
        Dim j As Integer
        Dim ncols As Integer = Gridinfo.ncols
        Dim nrows As Integer = Gridinfo.nrows
        Dim lnkW As Double
        Dim w As Double
        Dim h As Double
        Dim u As Double
        Dim bottom_slope As Double

        '子流域出流初始化
        For i = 0 To numSubbasin - 1
            aryOutletProp(i).Qg = 0
            aryOutletProp(i).Qs = 0
        Next
        '汇流演算过程
        For n = 0 To outlet_accum - 1
            ' Stored coordinates are 1-based, so one is subtracted to index the flat array.
            x = aryFlowCalCR(n * 2) - 1
            y = aryFlowCalCR(n * 2 + 1) - 1
            If grdFlowAccum(y * ncols + x) <= Accum_area Then Continue For           '累计流过小的就不进入计算过程
            Dim direct As Integer = grdFlowDir(y * ncols + x)
            ' Diagonal codes give 1.414, so the flow length dx is the cell size times this path
            ' factor.
            cellLength(direct, l_Length)
            cellsize = Gridinfo.cellsize * l_Length
            subid = grdSubbasin(y * ncols + x)                                     '取得当前单元所在的子流域号
            alpha = grdAlpha(y * ncols + x)
            m = 0.6
            bottom_slope = grdBottomSlope(y * ncols + x)
            lnkW = grdChannelParam1(y * ncols + x)
            w = grdChannelParam2(y * ncols + x)
            h = grdChannelParam3(y * ncols + x)
            ' u is the wetted perimeter of the trapezoidal section, found from the area
            ' alpha*Q^m given by the previous alpha (0.02 on the first pass). See channelType
            ' for the derivation. The +0.001 keeps u away from zero for an empty channel.
            u = lnkW + Math.Sqrt(w + h * alpha * power(grdFlowQ(y * ncols + x) + 0.001, m))  '加0.001可以防止u太小接近0.导致上一时段的水量异常大
            ' Manning's equation solved for area gives A = (n * perimeter^0.6667 * S^-0.5 /
            ' 3600)^0.6 * Q^0.6. So alpha is the coefficient and m = 0.6 the exponent, with 3600
            ' matching the per-hour discharge kept in grdFlowQ, which is divided by 3600 when
            ' reported.
            alpha = power(grdManning(y * ncols + x) * power(u, 0.6667) * power(bottom_slope, -0.5) / 3600, m)
            grdAlpha(y * ncols + x) = alpha                        '计算单元的联系参数
            '转换成m3/s为单位的过程
            P = (grdRs(y * ncols + x) + grdQlat(y * ncols + x) + grdQg(y * ncols + x)) * 0.001 * (Gridinfo.cellsize / l_Length) / time_delta

            ' P is the cell's runoff, interflow and baseflow in millimetres, turned into lateral
            ' inflow per unit flow length and spread over the whole rainfall step. Each sub-step
            ' adds P*dt, so numRoute sub-steps of runoff_delta add up to exactly one step's water.
            If grdLanduseType(y * ncols + x) <> water Then
                j = 0
                ' Newton iteration on f(Q) = Q*dt/dx + alpha*Q^m - Qin*dt/dx - alpha*Qold^m -
                ' P*dt. This is the balance of outflow, storage change alpha*(Q^m - Qold^m),
                ' upstream inflow and lateral input. fk is df/dQ and each update subtracts f/fk.
                ' It stops when the step falls under 1e-6 or after 20 iterations.
                Do
                    fk_old = (grdFlowQ(y * ncols + x) * dt / cellsize + alpha * power(grdFlowQ(y * ncols + x), m) - grdQin(y * ncols + x) * dt / cellsize - alpha * power(grdFlowQTemp(y * ncols + x), m)) - P * dt
                    fk = dt / cellsize + alpha * m * power(grdFlowQ(y * ncols + x), m - 1)
                    fk_old /= fk
                    grdFlowQ(y * ncols + x) -= fk_old
                    ' A negative trial discharge is reflected to its absolute value, which keeps
                    ' the base of Q^0.6 non-negative. power treats a near-zero base as 0, so at Q
                    ' = 0 the derivative reduces to dt/dx.
                    If grdFlowQ(y * ncols + x) < 0 Then
                        grdFlowQ(y * ncols + x) = -1 * grdFlowQ(y * ncols + x)
                    End If
                    If fk_old > -0.000001 And fk_old < 0.000001 Then
                        Exit Do
                    End If
                    j += 1
                Loop While j <= 19
            Else
                ' Water-body cells skip the solve and pass their inflow plus lateral input
                ' straight through.
                grdFlowQ(y * ncols + x) = grdQin(y * ncols + x) + P
            End If
            '水流下传处理  连接相同子流域单元处理过程-=============================================================
            dir = nextCell(grdFlowDir(y * ncols + x), x + 1, y + 1, downX, downY)
            If dir = 1 Then                '确定单元的下游是一个单元，流量下传
                If subid = grdSubbasin((downY - 1) * ncols + (downX - 1)) Then               '下游单元与当前单元属于相同的子流域
                    grdQin((downY - 1) * ncols + (downX - 1)) += grdFlowQ(y * ncols + x)
                End If
                ' This test is separate from the same-subbasin test above, so both branches store
                ' the same value for every routed cell whose downstream cell lies inside the grid.
                ' In upstream-first order, the last such cell decides Qs.
                If grdSubbasin((downY - 1) * ncols + (downX - 1)) <> Gridinfo.NODATA_value Then '下游单元为另一个子流域的单元，则按子流域出口处理
                    aryOutletProp(subID2aryID(subid)).Qs = grdFlowQ(y * ncols + x) / 3600                 '这是处于子流域内部的河道地表汇流量
                Else                                      '下游单元为其它的流域，先按段末流处理，真正的出口处理应
                    aryOutletProp(subID2aryID(subid)).Qs = grdFlowQ(y * ncols + x) / 3600                 '不需要过多的处理，因为在主循环中已经判断
                End If
            End If
        Next
        '传递当前落后流量源栅格
        For n = 0 To outlet_accum - 1
            x = aryFlowCalCR(n * 2) - 1
            y = aryFlowCalCR(n * 2 + 1) - 1
            ' This loop also covers hillslope cells, so their discharge is carried over and their
            ' grdQin cleared here as well.
            grdFlowQTemp(y * ncols + x) = grdFlowQ(y * ncols + x)
            grdFlowQPrt(y * ncols + x) = grdFlowQ(y * ncols + x) / 3600
            grdQin(y * ncols + x) = 0
        Next
    End Sub

    ''' <summary>
    ''' Same implicit Manning solve as ChannelKinematicRoute, but the friction slope is the bed
    ''' slope plus the water-surface gradient to the downstream cell. After each solve the depth
    ''' grdChanH is recomputed from the new flow area. Only flow that leaves the subbasin sets the
    ''' outlet Qs. This is the channel routine run uses.
    ''' </summary>
    Private Sub ChannelDiffusiveRoute()
        Dim l_Length As Double
        Dim x As Integer
        Dim y As Integer
        Dim alpha As Double
        Dim m As Double
        Dim i As Double
        Dim fk_old As Double
        Dim fk As Double
        Dim P As Double
        Dim dt As Double = runoff_delta
        Dim cellsize As Double
        Dim subid As Integer
        Dim direct As Integer     '当前单元的流向
        Dim dir As Integer
        Dim downX As Integer
        Dim downY As Integer
        Dim n As Integer
        Dim j As Integer
        Dim ncols As Integer = Gridinfo.ncols
        Dim nrows As Integer = Gridinfo.nrows
        Dim p1 As Double
        Dim p2 As Double
        Dim p3 As Double
        Dim h As Double
        Dim h_old As Double
        Dim slp As Double
        Dim u As Double
        Dim bottom_slope As Double


        For i = 0 To numSubbasin - 1
            aryOutletProp(i).Qg = 0
            aryOutletProp(i).Qs = 0
        Next
        '汇流演算过程
        For n = 0 To outlet_accum - 1
            x = aryFlowCalCR(n * 2) - 1
            y = aryFlowCalCR(n * 2 + 1) - 1
            If grdFlowAccum(y * ncols + x) <= Accum_area Then Continue For           '累计流过小的就不进入计算过程
            direct = grdFlowDir(y * ncols + x)
            cellLength(direct, l_Length)
            cellsize = Gridinfo.cellsize * l_Length
            subid = grdSubbasin(y * ncols + x)                                     '取得当前单元所在的子流域号
            alpha = grdAlpha(y * ncols + x)
            m = 0.6
            bottom_slope = grdBottomSlope(y * ncols + x)
            p1 = grdChannelParam1(y * ncols + x)
            p2 = grdChannelParam2(y * ncols + x)
            p3 = grdChannelParam3(y * ncols + x)
            ' A value below -999 means channelType found NODATA bottom width for a cell that
            ' the accumulation threshold treats as channel. End stops the whole application,
            ' not just this run.
            If grdChannelParam1(y * ncols + x) < -999 Then
                MsgBox("河道分段出错！请检查累计流.")
                End
            End If
            u = p1 + Math.Sqrt(p2 + p3 * alpha * power(grdFlowQ(y * ncols + x) + 0.001, m))  '加0.001可以防止u太小接近0.导致上一时段的水量异常大
            ' h is this cell's depth from the previous pass. The downstream cell comes later in
            ' the order, so h_old is also a previous-pass depth, which makes the surface gradient
            ' explicit.
            h = grdChanH(y * ncols + x)
            slp = 0.00001
            dir = nextCell(grdFlowDir(y * ncols + x), x + 1, y + 1, downX, downY)
            If dir = 1 Then                '确定单元的下游是一个单元，流量下传
                If subid = grdSubbasin((downY - 1) * ncols + (downX - 1)) Then               '下游单元与当前单元属于相同的子流域
                    h_old = grdChanH((downY - 1) * ncols + (downX - 1))
                    ' Depths 1.2 here and 1.0 downstream over dx 100 add 0.002 to the bed slope; a
                    ' deeper downstream cell makes the term negative.
                    slp = (h - h_old) / cellsize
                End If
            Else
                slp = 0.00001
            End If
            ' The bed slope is the sine stored by channelType. A sum below zero is floored at 1e-6
            ' so its -0.5 power stays finite.
            bottom_slope += slp
            If bottom_slope < 0 Then bottom_slope = 0.000001
            '明渠水流的Manning计算公式
            alpha = power(grdManning(y * ncols + x) * power(u, 0.6667) * power(bottom_slope, -0.5) / 3600, m)
            grdAlpha(y * ncols + x) = alpha                        '计算单元的联系参数
            '转换成m3/s为单位的过程
            P = (grdRs(y * ncols + x) + grdQlat(y * ncols + x) + grdQg(y * ncols + x)) * 0.001 * (Gridinfo.cellsize / l_Length) / time_delta
            ' Type 1 cells above the channel threshold take inflow plus lateral input without
            ' storage and keep their previous grdChanH.
            If grdCellType(y * ncols + x) = 1 Then
                grdFlowQ(y * ncols + x) = grdQin(y * ncols + x) + P                  '坡面部分
            Else
                j = 0
                Do
                    fk_old = (grdFlowQ(y * ncols + x) * dt / cellsize + alpha * power(grdFlowQ(y * ncols + x), m) - grdQin(y * ncols + x) * dt / cellsize - alpha * power(grdFlowQTemp(y * ncols + x), m)) - P * dt
                    fk = dt / cellsize + alpha * m * power(grdFlowQ(y * ncols + x), m - 1)
                    fk_old /= fk
                    grdFlowQ(y * ncols + x) -= fk_old
                    If grdFlowQ(y * ncols + x) < 0 Then
                        grdFlowQ(y * ncols + x) = -1 * grdFlowQ(y * ncols + x)
                    End If
                    If fk_old > -0.000001 And fk_old < 0.000001 Then
                        Exit Do
                    End If
                    j += 1
                Loop While j <= 19
                ' Depth comes from the trapezoid area alpha*Q^m using channelType's second
                ' parameter set, h = p21 + sqrt(p22 + p23*A).
                p1 = grdChannelParam21(y * ncols + x)
                p2 = grdChannelParam22(y * ncols + x)
                p3 = grdChannelParam23(y * ncols + x)
                grdChanH(y * ncols + x) = p1 + Math.Sqrt(p2 + p3 * alpha * power(grdFlowQ(y * ncols + x) + 0.01, m)) '加0.01可以防止水深太小，如长宽为1米的水槽，内部水流根本不会连续
            End If
            '水流下传处理  连接相同子流域单元处理过程-===========================================================================================
            ' dir, downX and downY still hold this cell's downstream cell from the slope term above.
            If dir = 1 Then                '确定单元的下游是一个单元，流量下传
                If subid = grdSubbasin((downY - 1) * ncols + (downX - 1)) Then               '下游单元与当前单元属于相同的子流域
                    grdQin((downY - 1) * ncols + (downX - 1)) += grdFlowQ(y * ncols + x)
                Else
                    ' Flow into another subbasin or into NODATA sets Qs. When all routed cells
                    ' share one subbasin ID, only the outlet's flow leaves, so Qs is the outlet
                    ' discharge per second.
                    If grdSubbasin((downY - 1) * ncols + (downX - 1)) <> Gridinfo.NODATA_value Then '下游单元为另一个子流域的单元，则按子流域出口处理
                        aryOutletProp(subID2aryID(subid)).Qs = grdFlowQ(y * ncols + x) / 3600                 '这是处于子流域内部的河道地表汇流量
                    Else                                      '下游单元为其它的流域，先按段末流处理，真正的出口处理应
                        aryOutletProp(subID2aryID(subid)).Qs = grdFlowQ(y * ncols + x) / 3600                 '不需要过多的处理，因为在主循环中已经判断
                    End If
                End If
            End If
        Next
        '传递当前落后流量源栅格
        For n = 0 To outlet_accum - 1
            x = aryFlowCalCR(n * 2) - 1
            y = aryFlowCalCR(n * 2 + 1) - 1
            grdFlowQTemp(y * ncols + x) = grdFlowQ(y * ncols + x)
            grdFlowQPrt(y * ncols + x) = grdFlowQ(y * ncols + x) / 3600
            grdQin(y * ncols + x) = 0
        Next
    End Sub


    ''' <summary>Pilgrin非线性汇流计算
    ''' <para>采用Pilgrin非线性方法计算汇流过程中的水流深度。</para>
    ''' </summary>
    Private Sub ChannelNonlinearRoute()
        ' Nonlinear-reservoir alternative: in each inner loop, every channel cell releases
        ' (depth*t)^1.33 of its stored volume, where t = 1 - exp(-0.025/0.07) ≈ 0.3003. The grid
        ' is scanned row by row rather than in routing order. Released water is parked in
        ' grdFlowDepthTemp and merged only after the whole scan, so it moves one cell per inner
        ' loop whatever the scan order.
        Dim i As Integer
        Dim subid As Integer
        '水流深度临时变量
        Dim FlowDepth As Double = 0
        Dim m As Double
        Dim k As Double
        Dim t As Double
        '网格大小
        Dim cellsize As Double
        Dim x As Integer
        Dim y As Integer
        Dim dir As Integer   '方向
        Dim dX As Integer   '下游单元x
        Dim dY As Integer   '下游单元y
        Dim numLoop As Integer
        Dim ncols As Integer
        Dim nrows As Integer
        Dim icount As Integer

        '参数赋初值
        m = 1.33         '水流深度指数
        k = 0.07        '流速系数
        ' Here cellsize is reused as the inner time step in hours, not a length. t is fixed from
        ' 0.025 before cellsize is recomputed.
        cellsize = 0.025
        t = 1 - Math.Exp(-1 * cellsize / k)
        ' Assigning to an Integer rounds: a runoff_delta of 0.5 gives 20 loops and an inner step
        ' of 0.025.
        numLoop = runoff_delta / cellsize
        If numLoop < 1 Then numLoop = 1
        cellsize = runoff_delta / (numLoop * 1.0)             '多轮次计算出口时段确定
        nrows = Gridinfo.nrows
        ncols = Gridinfo.ncols
        '=====================================================================================
        For i = 0 To numSubbasin - 1
            aryOutletProp(i).Qg = 0
            aryOutletProp(i).Qs = 0
        Next
        For icount = 0 To numLoop - 1
            ' x runs over rows and y over columns here, the reverse of the other routines, so
            ' nextCell receives (y+1, x+1).
            For x = 0 To nrows - 1  '按行循环
                For y = 0 To ncols - 1
                    subid = grdSubbasin(x * ncols + y)
                    If subid = Gridinfo.NODATA_value Then Continue For         '非流域
                    If grdFlowAccum(x * ncols + y) <= Accum_area Then Continue For           '累计流过小的就不进入计算过程
                    If icount = 0 Then
                        grdFlowQPrt(x * ncols + y) = 0  '初始输出为0
                        ' On the first inner loop only, the step's runoff in millimetres times the
                        ' cell area is added as a volume, divided by numRoute because this routine
                        ' runs once per sub-step.
                        grdFlowDepth(x * ncols + y) += ((grdRs(x * ncols + y) + grdQlat(x * ncols + y) + grdQg(x * ncols + y)) * 0.001 * (Gridinfo.cellsize * Gridinfo.cellsize)) / numRoute
                        grdFlowDepth(x * ncols + y) += grdQin(x * ncols + y) * runoff_delta       '可能存在问题:乘以时段
                    End If
                    FlowDepth = grdFlowDepth(x * ncols + y)
                    FlowDepth *= t
                    ' A store of 10 releases (10*0.3003)^1.33 ≈ 4.32, and a store of 1 releases
                    ' about 0.20. The cap applies once t*depth raised to 1.33 exceeds the depth,
                    ' which happens for stores above about 127.
                    FlowDepth = FlowDepth ^ m
                    If FlowDepth > grdFlowDepth(x * ncols + y) Then FlowDepth = grdFlowDepth(x * ncols + y)
                    grdFlowDepth(x * ncols + y) -= FlowDepth

                    '水流下传处理  连接相同子流域单元处理过程
                    '       返回值  -1 无下流；1 单元
                    dir = nextCell(grdFlowDir(x * ncols + y), y + 1, x + 1, dX, dY)
                    If dir = 1 Then                '确定单元的下游是一个单元，流量下传
                        If subid = grdSubbasin((dY - 1) * ncols + (dX - 1)) Then               '下游单元与当前单元属于相同的子流域
                            grdFlowDepthTemp((dY - 1) * ncols + (dX - 1)) += FlowDepth
                        Else                                                       '下游单元比不属于相同的子流域，但为另一个流域的单元
                            If grdSubbasin((dY - 1) * ncols + (dX - 1)) <> Gridinfo.NODATA_value Then '下游单元为另一个子流域的单元，则按子流域出口处理
                                ' Dividing by runoff_delta hours times 3600 turns the volume into
                                ' a per-second rate; summed over the inner loops, this is the
                                ' average rate over the sub-step.
                                aryOutletProp(subID2aryID(subid)).Qs += FlowDepth / (runoff_delta * 3600)              '这是处于子流域内部的河道地表汇流量
                            Else                                      '下游单元为其它的流域，先按段末流处理，真正的出口处理应
                                aryOutletProp(subID2aryID(subid)).Qs += FlowDepth / (runoff_delta * 3600)                '不需要过多的处理，因为在主循环中已经判断
                            End If
                        End If
                    End If
                    grdFlowQPrt(x * ncols + y) += FlowDepth / (runoff_delta * 3600)  '可能不是我们所需要的
                Next y
            Next x
            '在一个循环计算尾部传递FlowDepthTemp
            For x = 0 To nrows - 1  '按行循环
                For y = 0 To ncols - 1
                    If grdSubbasin(x * ncols + y) <> Gridinfo.NODATA_value Then '不是流域之外
                        ' Merging after the scan makes the transfer independent of order; grdQin
                        ' is cleared here for every basin cell.
                        grdFlowDepth(x * ncols + y) += grdFlowDepthTemp(x * ncols + y)
                        grdFlowDepthTemp(x * ncols + y) = 0
                        grdFlowQTemp(x * ncols + y) = grdFlowQ(x * ncols + y)
                        grdQin(x * ncols + y) = 0
                    End If
                Next
            Next
        Next icount
    End Sub


    ''' <summary>获取河道类型</summary>
    Private Sub channelType()
        ' Precomputes trapezoidal channel coefficients from bottom width b and side angle s,
        ' measured from the horizontal. With area A = b*h + h²/tan s, depth is h = -b·tan s/2 +
        ' sqrt(b²tan²s/4 + A·tan s) (params 21–23). Wetted perimeter b + 2h/sin s equals b(1 -
        ' 1/cos s) + sqrt(b²/cos²s + 4A/(sin s·cos s)) (params 1–3). For b 10, s 45° and A 24: h =
        ' -5 + sqrt(49) = 2, perimeter -4.142 + sqrt(392) = 15.657. The slope grids are converted
        ' in place, so call it once.
        Dim ll As Integer         '坡面数组变量
        Dim s As Double           '临时变量用于存放边坡
        numCell = Gridinfo.ncols * Gridinfo.nrows
        For ll = 0 To numCell - 1
            ' Cells with no bottom width get NODATA in all six parameters, and their slope grids
            ' stay unconverted.
            If grdBottomWidth(ll) = Gridinfo.NODATA_value Then
                grdChannelParam1(ll) = Gridinfo.NODATA_value       '参数1,可以用于输出检验
                grdChannelParam2(ll) = Gridinfo.NODATA_value       '参数2,可以用于输出检验
                grdChannelParam3(ll) = Gridinfo.NODATA_value       '参数3,可以用于输出检验
                grdChannelParam21(ll) = Gridinfo.NODATA_value      '计算水深公式的参数
                grdChannelParam22(ll) = Gridinfo.NODATA_value      '计算水深公式的参数
                grdChannelParam23(ll) = Gridinfo.NODATA_value      '计算水深公式的参数
                Continue For
            End If
            s = grdSideSlope(ll)
            ' Taken together, these two lines keep s between 1 and 89 degrees before conversion.
            ' A side slope of 0 would make Sin zero and Param3 infinite.
            If s >= 90 Then s = 89
            If s < 1 Then s = 1
            grdSideSlope(ll) = s / 57.2958                  '将角度转换为弧度传入中间变量
            grdBottomSlope(ll) = Math.Sin(grdBottomSlope(ll) / 57.2958)
            grdChannelParam1(ll) = grdBottomWidth(ll) * (1 - 1 / Math.Cos(grdSideSlope(ll)))
            grdChannelParam2(ll) = grdBottomWidth(ll) * grdBottomWidth(ll) / Math.Cos(grdSideSlope(ll)) / Math.Cos(grdSideSlope(ll))
            grdChannelParam3(ll) = 4 / Math.Sin(grdSideSlope(ll)) / Math.Cos(grdSideSlope(ll))
            grdChannelParam21(ll) = -0.5 * grdBottomWidth(ll) * Math.Tan(grdSideSlope(ll))
            grdChannelParam22(ll) = 0.25 * grdBottomWidth(ll) * grdBottomWidth(ll) * Math.Tan(grdSideSlope(ll)) * Math.Tan(grdSideSlope(ll))
            grdChannelParam23(ll) = Math.Tan(grdSideSlope(ll))
        Next

    End Sub

    ''' <summary>单元径流产生计算
    ''' <para>函数根据参数means_gen，调用不同的计算方法产生径流过程。
    ''' means_gen 取值为1时进行坡上积蓄和下渗计算</para>
    ''' </summary>
    Private Sub GenerationFlow(ByVal means_gen As Integer)
        ' Runs the vertical water balance for each basin cell as a fixed chain. Evaporation splits
        ' demand into canopy, soil and surface parts, CanopyIntercept yields throughfall Pn,
        ' UnderlyingIntercept yields Pu, Saturate ponds and infiltrates Pu, and Baseflow updates
        ' grdQg. Each stage's output reaches the next through the shared scratch fields. Only code
        ' 1 runs Saturate; with any other code, Ea_s keeps the previous cell's value.
        Dim k As Integer
        numCell = Gridinfo.ncols * Gridinfo.nrows

        For k = 0 To numCell - 1
            If grdSubbasin(k) <> Gridinfo.NODATA_value Then
                Call Evaporation(k, Ep_c, Ep_u, Ep_s)   '计算蒸发
                Call CanopyIntercept(k, Ep_c, Ea_c, Pn)        '计算截留量
                Call UnderlyingIntercept(k, Ep_u, Pn, Ea_u, Pu)    '计算下土层截留
                If means_gen = 1 Then
                    Call Saturate(k, Ep_s, Pu, Ea_s)
                End If
                Call Baseflow(k)                 '基流
                grdEa(k) = Ea_c + Ea_u + Ea_s                                            '实际蒸散发

            End If
        Next
    End Sub

    ''' <summary>计算单元潜在蒸发：3层蒸发模型</summary>
    Private Sub Evaporation(ByVal i As Integer, ByRef pEp_c As Double, ByRef pEp_u As Double, ByRef pEp_s As Double)
        ' Splits potential evaporation grdEp into canopy, soil and surface demands. Cells other
        ' than type 2 put all demand on the soil term, and town cells get none. Other type 2 cells
        ' send 20% to the canopy and divide the remaining 80% by the vegetation fraction v: Ep
        ' 0.01 with v 0.4 gives 0.002, 0.0048 and 0.0032, which sum back to 0.01.
        If grdCellType(i) <> 2 Then
            pEp_c = 0
            pEp_u = grdEp(i)
            pEp_s = 0
        Else
            If grdLanduseType(i) = town Then    '判断是不是城镇
                pEp_c = 0
                pEp_u = 0
                pEp_s = 0
            Else
                pEp_c = 0.2 * grdEp(i)              '初始化截留蒸发
                pEp_u = (1 - grdLanduse_v(i)) * 0.8 * grdEp(i)               '初始化非饱和土壤蒸发
                pEp_s = grdLanduse_v(i) * 0.8 * grdEp(i)                  '初始化积蓄蒸发
            End If
        End If
    End Sub


    '========================================================================================================
    '降雨截留计算---------------------------------------------------------
    Private Sub CanopyIntercept(ByVal i As Integer, ByVal Ep_c As Double, ByRef pEa_c As Double, ByRef pPn As Double)
        ' Canopy store with capacity 2*LAI. If demand exceeds rain plus storage, everything
        ' evaporates and nothing falls through. Otherwise rain fills the store, any excess becomes
        ' throughfall, and evaporation then draws up to the demand. For LAI 1.5, store 2, rain 4
        ' and demand 0.5, the store reaches 6, 3 falls through, the store is capped at 3 and ends
        ' at 2.5 with 0.5 evaporated.
        Dim M_Sc As Double
        ' Cells other than type 2 pass all rain through, with no interception and no evaporation.
        If grdCellType(i) <> 2 Then
            pEa_c = 0
            pPn = grdPrecip(i)
            Exit Sub
        End If

        If Ep_c > grdPrecip(i) + grdWc(i) Then
            pPn = 0
            pEa_c = grdPrecip(i) + grdWc(i)
            grdWc(i) = 0
        Else
            M_Sc = 2 * grdLanduse_LAI(i)                                  '截留容量=2叶面积指数
            grdWc(i) += grdPrecip(i)                            '降雨加入截留层后的截留量
            If grdWc(i) > M_Sc Then                                 '超过截留容量的部分小最后雨强
                pPn = grdWc(i) - M_Sc               '超过截留容量部分的雨强
                grdWc(i) = M_Sc                                    '截留容量部分的降水留到了坡面
            Else
                pPn = 0                                           '未超过截留容量的部分全部截留
            End If
            If grdWc(i) > Ep_c Then                              '截留量&gt;时段前蒸发容量
                grdWc(i) -= Ep_c                                  '蒸发截留量
                pEa_c = Ep_c                                      '实际截留蒸发
            Else
                pEa_c = grdWc(i)                                  '截留量全部蒸发
                grdWc(i) = 0                                      '截留量全部用于蒸发了
            End If
        End If
    End Sub
    '下土层雨量截留计算------------------------------------------------
    Private Sub UnderlyingIntercept(ByVal i As Integer, ByVal Ep_u As Double, ByVal Pn As Double, ByRef pEa_u As Double, ByRef pPu As Double) '下土层的降雨截留计算，原方法用下土层一定深度的土壤含水量表示，
        ' 但本计算为分层计算。将截留包括在内。
        Dim Iu As Double
        ' Second interception store with capacity grdLanduse_Iu, handled like the canopy store but
        ' fed by throughfall Pn and drained by the soil demand. Cells other than type 2 pass Pn
        ' through unchanged and report the whole demand as actual evaporation.
        If grdCellType(i) <> 2 Then
            pEa_u = Ep_u
            pPu = Pn
            Exit Sub
        End If

        If Ep_u > Pn + grdWu(i) Then            '雨强+前一时段土壤蓄量
            pPu = 0
            pEa_u = Pn + grdWu(i)
            grdWu(i) = 0
        Else
            Iu = grdLanduse_Iu(i)               '土地利用的下土层截留值
            grdWu(i) += Pn
            If grdWu(i) > Iu Then
                pPu = grdWu(i) - Iu
                grdWu(i) = Iu
            Else
                pPu = 0
            End If
            If grdWu(i) > Ep_u Then
                grdWu(i) -= Ep_u
                pEa_u = Ep_u
            Else
                pEa_u = grdWu(i)
                grdWu(i) = 0
            End If
        End If
    End Sub
    '********************************************************************************************************
    '坡上积蓄和下渗计算-----------------------------------------------------------------
    Private Sub Saturate(ByVal i As Integer, ByVal Ep_s As Double, ByVal Pu As Double, ByRef pEa_s As Double)
        ' Adds Pu to the ponded depth. For type 2 cells it infiltrates this into soil moisture
        ' grdCcur, a volumetric fraction over depth Zs, and sets this step's interflow grdQlat and
        ' percolation grdQper. Drainage uses conductivity Ks*(theta/Csat)^(2b+3), averaged
        ' half-and-half with the previous step's values. Evaporation then comes from the pond, the
        ' excess and the soil, and the results are blended by Fper.
        Dim Ea_s As Double                                  '实际积蓄蒸发量
        Dim Ea_p As Double                                  '最后剩余渗漏部分
        Dim AFK As Double                                   '初损值
        Dim Fk As Double                                    '下渗速率
        Dim dt As Double = time_delta
        Dim Ea_p_tmp As Double                              '临时蒸发量中间变量
        Dim Ea_s_p As Double                                '土壤蒸发量
        Dim a_b As Double
        Dim W_ratio As Double
        Dim ReFK As Double
        Dim FlowTime As Double


        AFK = 0.05
        a_b = 0.1                                                       '下渗计算中的参数
        grdSlopeDepth(i) += Pu                                          '土地利用的土壤截留
        ' For these cells the pond is drained by evaporation and no subsurface flow is produced.
        ' The shared tail below still runs, and its final assignment replaces the pEa_s set here.
        If grdCellType(i) <> 2 Then                                     '不是可渗单元，则积蓄下渗计算不存在
            If grdSlopeDepth(i) > Ep_s Then
                pEa_s = Ep_s
                grdSlopeDepth(i) -= Ep_s
            Else
                pEa_s = grdSlopeDepth(i)
                grdSlopeDepth(i) = 0
            End If
            grdQlat(i) = 0
            grdQper(i) = 0
        Else
            ' Moisture above field capacity after adding the pond as a fraction of soil depth. The
            ' first branch clamps it at the saturation range and skips the infiltration update.
            W_ratio = grdCcur(i) - grdSoil_Cfc(i) + grdSlopeDepth(i) / grdSoil_Zs(i)

            If W_ratio > grdSoil_Csat(i) - grdSoil_Cfc(i) Then
                W_ratio = grdSoil_Csat(i) - grdSoil_Cfc(i)
            Else
                If W_ratio < 0 Then
                    W_ratio = 0
                End If
                ' With Ks 10, Cfc 0.3, Csat 0.45, b 4 and W 0.06: (0.36/0.45) = 0.8, and 0.8^11 ≈
                ' 0.0859, so Fk ≈ 0.859.
                Fk = grdSoil_Ks(i) * (((W_ratio + grdSoil_Cfc(i)) / grdSoil_Csat(i)) ^ (2 * grdSoil_b(i) + 3))
                FlowTime = 0.5 * Fk * time_delta * grdLanduse_Fper(i)
                ReFK = 0
                '饱和壤中流
                ReFK = 0.5 * grdQlat(i) + 0.5 * ReFK
                FlowTime = 0.5 * grdQper(i) + 0.5 * FlowTime                  '可作为河道补给
                ' Three cases. If the pond fits within the deficit to field capacity, it is fully
                ' absorbed without drainage. If it covers saturation plus both drainages, the soil
                ' saturates and Ea_p keeps the excess. Otherwise it partly fills the soil, and
                ' drainage is scaled down if moisture would end below field capacity.
                If (grdSlopeDepth(i) / grdSoil_Zs(i)) <= (grdSoil_Cfc(i) - grdCcur(i)) Then
                    Ea_p = 0
                    grdCcur(i) += grdSlopeDepth(i) / grdSoil_Zs(i)
                    grdQlat(i) = 0
                    grdQper(i) = 0
                Else
                    If grdSlopeDepth(i) >= (grdSoil_Csat(i) - grdCcur(i)) * grdSoil_Zs(i) + ReFK / grdLanduse_Fper(i) + FlowTime / grdLanduse_Fper(i) Then
                        Ea_p = grdSlopeDepth(i) - (grdSoil_Csat(i) - grdCcur(i)) * grdSoil_Zs(i) - ReFK / grdLanduse_Fper(i) - FlowTime / grdLanduse_Fper(i)
                        grdCcur(i) = grdSoil_Csat(i)
                        grdQlat(i) = ReFK
                        grdQper(i) = FlowTime
                    Else
                        W_ratio = grdCcur(i) - grdSoil_Cfc(i) + grdSlopeDepth(i) / grdSoil_Zs(i)
                        grdCcur(i) += (grdSlopeDepth(i) - ReFK / grdLanduse_Fper(i) - FlowTime / grdLanduse_Fper(i)) / grdSoil_Zs(i)
                        If grdCcur(i) < grdSoil_Cfc(i) Then
                            Ea_p = 0
                            grdCcur(i) = grdSoil_Cfc(i)
                            ' W_ratio, recomputed before the moisture update, is split between
                            ' interflow and percolation in the ratio ReFK:FlowTime.
                            grdQlat(i) = W_ratio * ReFK / (ReFK + FlowTime) * grdSoil_Zs(i)
                            grdQper(i) = W_ratio * FlowTime / (ReFK + FlowTime) * grdSoil_Zs(i)
                        Else
                            Ea_p = 0
                            grdQlat(i) = ReFK
                            grdQper(i) = FlowTime
                        End If
                    End If
                End If
            End If
        End If

        '计算坡面积蓄的蒸发
        If grdSlopeDepth(i) > Ep_s Then
            Ea_s = Ep_s
            grdSlopeDepth(i) -= Ep_s
        Else
            Ea_s = grdSlopeDepth(i)
            grdSlopeDepth(i) = 0
        End If
        ' Ea_p is the excess left after infiltration. If it exceeds Ep_s it meets the demand;
        ' otherwise the soil supplies the shortfall, scaled by (Ccur/Csat)^(2b+3), and supplies
        ' nothing once moisture falls below Cfc - 0.3*Csat.
        If Ea_p > Ep_s Then
            Ea_p_tmp = Ep_s
            Ea_p -= Ep_s
            Ea_s_p = 0
        Else
            Ea_p_tmp = Ea_p
            Ea_p = 0
            Ea_s_p = (Ep_s - Ea_p_tmp) * (grdCcur(i) / grdSoil_Csat(i)) ^ (2 * grdSoil_b(i) + 3)
            If grdCcur(i) < grdSoil_Cfc(i) - 0.3 * grdSoil_Csat(i) Then Ea_s_p = 0
            grdCcur(i) -= Ea_s_p / grdSoil_Zs(i)
        End If
        ' Fper weights the soil-side outcome (the leftover excess and its evaporation) and 1-Fper
        ' the pond-side outcome. VelocityRoute then turns this pond into surface runoff.
        grdSlopeDepth(i) = grdSlopeDepth(i) * (1 - grdLanduse_Fper(i)) + Ea_p * grdLanduse_Fper(i)       '已加入初损与下渗计算
        pEa_s = Ea_s * (1 - grdLanduse_Fper(i)) + (Ea_p_tmp + Ea_s_p) * grdLanduse_Fper(i)          '已加入了初损与下渗计算
    End Sub
#End Region


#Region "运行函数涉及的底层函数实现"

    ''' <summary>获取单一栅格数据信息头
    ''' <para>读取栅格头信息，传值给模型程序。如果不能获取栅格头信息，就不执行计算。</para>
    ''' </summary>
    Private Sub Getgridinfo(ByVal FilName As String, ByRef header As grdheader)
        ' Reads only the six header lines of a raster into the Gridinfo field; run passes Gridinfo
        ' itself as header. Keys are ignored and each line's second token is used, so the lines
        ' must come in the order ncols, nrows, xllcorner, yllcorner, cellsize, NODATA_value. The
        ' file is closed after the Try block whether or not reading succeeded.
        Dim GridFileHandle As Integer = FileSystem.FreeFile()
        Dim strData() As String
        Dim strRecordLine As String = Nothing
        Try
            Application.DoEvents()
            ReDim strData(0)
            FileSystem.FileOpen(GridFileHandle, FilName, OpenMode.Input, OpenAccess.Read)
            FileSystem.Input(GridFileHandle, strRecordLine)
            Call ReplaceBlank(strRecordLine, strData)
            Gridinfo.ncols = CInt(strData(1))
            FileSystem.Input(GridFileHandle, strRecordLine)
            Call ReplaceBlank(strRecordLine, strData)
            Gridinfo.nrows = CInt(strData(1))
            FileSystem.Input(GridFileHandle, strRecordLine)
            Call ReplaceBlank(strRecordLine, strData)
            Gridinfo.xllcorner = CDbl(strData(1))
            FileSystem.Input(GridFileHandle, strRecordLine)
            Call ReplaceBlank(strRecordLine, strData)
            Gridinfo.yllcorner = CDbl(strData(1))
            FileSystem.Input(GridFileHandle, strRecordLine)
            Call ReplaceBlank(strRecordLine, strData)
            Gridinfo.cellsize = CDbl(strData(1))
            FileSystem.Input(GridFileHandle, strRecordLine)
            Call ReplaceBlank(strRecordLine, strData)
            Gridinfo.NODATA_value = CInt(strData(1))
        Catch ex As Exception
            MessageBox.Show("Exception Source:" & ex.Source & vbNewLine & "Exception Message:" & ex.Message & vbNewLine, "错误消息")
        End Try
        FileSystem.FileClose(GridFileHandle)
    End Sub

    ''' <summary>单格点的实际长度
    ''' <para>将网格流向转换为实际长度，用于计算径流的实际汇流量。</para>
    ''' </summary>
    Private Sub cellLength(ByVal dir As Integer, ByRef length As Double)
        ' Path-length factor for a direction: 1 for the four cardinal codes and 1.414 for the
        ' diagonals. Any other code leaves length at whatever the caller's variable held.
        Select Case dir
            Case east
                length = 1
            Case seast
                length = 1.414
            Case south
                length = 1
            Case wsouth
                length = 1.414
            Case west
                length = 1
            Case wnorth
                length = 1.414
            Case north
                length = 1
            Case neast
                length = 1.414
        End Select
    End Sub

    ''' <summary>下流单元循环检察函数</summary>
    Private Function nextCell(ByVal dir As Integer, ByVal c As Integer, ByVal r As Integer, ByRef cc As Integer, ByRef rr As Integer) As Integer
        ' c and r are 1-based. Returns 1 only when the downstream position is inside
        ' 1..ncols and 1..nrows, so the outlet's downstream cell must lie inside the grid (on
        ' NODATA); a cell that drains off the grid leaves the basin uncounted.
        ' Otherwise cc and rr are set back to the input and -1 is returned.
        If dir = -9999 Then
            ' The literal -9999 is tested whatever Gridinfo.NODATA_value is, and cc and rr are not
            ' touched on this path.
            Return -1
        End If
        ' Column 5, row 3 with code 2 (southeast) gives column 6, row 4. Rows grow southward, so
        ' the north codes subtract from the row.
        Select Case dir
            Case east
                'East, look at right
                cc = c + 1
                rr = r
            Case seast
                cc = c + 1
                rr = r + 1
            Case south
                cc = c
                rr = r + 1
            Case wsouth
                cc = c - 1
                rr = r + 1
            Case west
                cc = c - 1
                rr = r
            Case wnorth
                cc = c - 1
                rr = r - 1
            Case north
                cc = c
                rr = r - 1
            Case neast
                cc = c + 1
                rr = r - 1
        End Select
        If cc >= 1 And cc <= Gridinfo.ncols And rr >= 1 And rr <= Gridinfo.nrows Then
            Return 1
        Else
            cc = c
            rr = r
            Return -1
        End If
    End Function

    ''' <summary>上一个单元的位置与流向检查函数</summary>
    Private Function prevCell(ByRef grdDirect() As Double, ByVal c As Integer, ByVal r As Integer, ByVal cc() As Integer, ByVal rr() As Integer) As Integer
        ' Finds the neighbours of 1-based cell (c, r) whose direction points into it. It checks
        ' the east, southeast, south, southwest, west, northwest, north and northeast neighbours
        ' in that order and skips those off the grid. ncols*(r-1)+c is the zero-based index of
        ' column c+1 in row r, and the other offsets follow that rule. Matches fill cc and rr from
        ' index 0 and the count, 0 to 8, is returned; arrays are references, so the caller sees
        ' these writes despite ByVal.
        Dim num As Integer = 0

        If c <> Gridinfo.ncols Then
            If grdDirect(Gridinfo.ncols * (r - 1) + c) = west Then                           'look west cell
                num += 1
                cc(num - 1) = c + 1
                rr(num - 1) = r
            End If
        End If
        If (c <> Gridinfo.ncols) And (r <> Gridinfo.nrows) Then
            If grdDirect(Gridinfo.ncols * r + c) = wnorth Then                               'look Northwest cell
                num += 1
                cc(num - 1) = c + 1
                rr(num - 1) = r + 1
            End If
        End If
        If r <> Gridinfo.nrows Then
            If grdDirect(Gridinfo.ncols * r + c - 1) = north Then                           'look North cell
                num += 1
                cc(num - 1) = c
                rr(num - 1) = r + 1
            End If
        End If
        If (r <> Gridinfo.nrows) And (c <> 1) Then
            If grdDirect(Gridinfo.ncols * r + c - 2) = neast Then                          'look Northeast cell
                num += 1
                cc(num - 1) = c - 1
                rr(num - 1) = r + 1
            End If
        End If
        If c <> 1 Then
            If grdDirect(Gridinfo.ncols * (r - 1) + c - 2) = east Then                      'loop for EAST cell
                num += 1
                cc(num - 1) = c - 1
                rr(num - 1) = r
            End If
        End If
        If (c <> 1) And (r <> 1) Then
            If grdDirect(Gridinfo.ncols * (r - 2) + c - 2) = seast Then                      'loop for Southeast cell
                num += 1
                cc(num - 1) = c - 1
                rr(num - 1) = r - 1
            End If
        End If
        If r <> 1 Then                                                                   'loop for South cell
            If grdDirect(Gridinfo.ncols * (r - 2) + c - 1) = south Then
                num += 1
                cc(num - 1) = c
                rr(num - 1) = r - 1
            End If
        End If
        If (c <> Gridinfo.ncols) And (r <> 1) Then                                       'loop for Southwest cell
            If grdDirect(Gridinfo.ncols * (r - 2) + c) = wsouth Then
                num += 1
                cc(num - 1) = c + 1
                rr(num - 1) = r - 1
            End If
        End If
        Return num
    End Function

    '流量累加函数
    Private Function flowAccum(ByRef grdDirect() As Double, ByRef grdAccum() As Double) As Integer
        ' Counts, for every cell, how many cells' downstream paths pass through it, itself
        ' included. Each cell starts at 0, and a walk from every valid cell adds 1 to each cell it
        ' visits until it meets a NODATA direction or leaves the grid. A source cell ends at 1 and
        ' the outlet at the number of cells draining to it. Cells whose direction is NODATA keep
        ' NODATA. Returns 0.
        Dim c As Integer
        Dim r As Integer
        Dim found As Integer
        Dim cc As Integer
        Dim rr As Integer
        For r = 0 To Gridinfo.nrows - 1
            For c = 0 To Gridinfo.ncols - 1
                If grdDirect(r * Gridinfo.ncols + c) = Gridinfo.NODATA_value Then
                    grdAccum(r * Gridinfo.ncols + c) = Gridinfo.NODATA_value
                Else
                    grdAccum(r * Gridinfo.ncols + c) = 0
                End If
            Next
        Next
        For r = 0 To Gridinfo.nrows - 1
            For c = 0 To Gridinfo.ncols - 1
                Dim rTmp As Integer
                Dim cTmp As Integer
                cTmp = c
                rTmp = r
                ' The walk follows grdDirect, so the work grows with cell count times path length.
                Do While grdDirect(rTmp * Gridinfo.ncols + cTmp) <> Gridinfo.NODATA_value
                    grdAccum(rTmp * Gridinfo.ncols + cTmp) += 1
                    found = nextCell(grdDirect(rTmp * Gridinfo.ncols + cTmp), cTmp + 1, rTmp + 1, cc, rr)
                    If found = -1 Then
                        Exit Do
                    End If
                    cTmp = cc - 1
                    rTmp = rr - 1
                Loop
            Next
        Next
        Return 0
    End Function

    '按照子流域返回流量计算ID号  处理的顺序为0，1，2...
    Private Function FlowCalID(ByRef grdDirect() As Double, ByRef grdFlowID() As Double, ByRef aryFlowCR() As Double, cc As Integer, rr As Integer, ByRef startID As Integer)
        ' Numbers the cells that drain to (cc, rr) recursively. All upstream branches are numbered
        ' first and then the cell itself, so each cell's ID exceeds those of every cell draining
        ' into it, and the outlet gets the last ID. An outlet fed by two source cells A and B
        ' gives A 1, B 2, outlet 3. startID is ByRef and ends one past the last ID. Recursion
        ' depth equals the longest upstream path.
        Dim n As Integer
        Dim num As Integer
        Dim cols(8) As Integer
        Dim rows(8) As Integer        '８个单元均有上流的可能
        num = prevCell(grdDirect, cc, rr, cols, rows)
        If num > 0 Then
            For n = 0 To num - 1
                FlowCalID(grdDirect, grdFlowID, aryFlowCR, cols(n), rows(n), startID)
            Next
        End If
        grdFlowID((rr - 1) * Gridinfo.ncols + (cc - 1)) = startID                                 '将顺序号记录入矩阵
        aryFlowCR((startID - 1) * 2) = cc                                                         '记录列号
        aryFlowCR((startID - 1) * 2 + 1) = rr                                                     '记录行号
        startID += 1
        Return 0
    End Function
    ''' <summary>
    ''' Builds the routing order. It computes flow accumulation for every cell, then picks the
    ''' outlet as the cell with the largest count: the first in row-major order on ties, and only if
    ''' some count exceeds 1. From that outlet it builds the upstream-first sequence. outlet_accum
    ''' sets both the size of aryFlowCalCR and how many entries the routing loops read.
    ''' </summary>
    Private Sub HydroAnalyze()
        Dim i As Integer
        Dim j As Integer

        '汇流分析，计算网格中每个单元的上游控制面积
        ReDim grdFlowAccum(Gridinfo.ncols * Gridinfo.nrows)
        If (UBound(grdFlowAccum) <> Gridinfo.ncols * Gridinfo.nrows) Then
            MessageBox.Show("malloc grid grdFlowAccum error! \n")
        End If
        '累计流计算
        Call flowAccum(grdFlowDir, grdFlowAccum)
        Dim sAccum As Integer = 1

        '定位出口位置
        For i = 0 To Gridinfo.nrows - 1
            For j = 0 To Gridinfo.ncols - 1
                If grdFlowAccum(i * Gridinfo.ncols + j) <> Gridinfo.NODATA_value Then
                    If grdFlowAccum(i * Gridinfo.ncols + j) > sAccum Then
                        sAccum = grdFlowAccum(i * Gridinfo.ncols + j)
                        outlet_col = j + 1
                        outlet_row = i + 1
                    End If
                End If
            Next
        Next
        outlet_accum = sAccum
        ReDim grdFlowCalID(Gridinfo.ncols * Gridinfo.nrows)
        If (UBound(grdFlowCalID) <> Gridinfo.ncols * Gridinfo.nrows) Then
            MessageBox.Show("malloc grid grdFlowCalID error! \n")
        End If
        For i = 0 To Gridinfo.nrows - 1
            For j = 0 To Gridinfo.ncols - 1
                If grdSubbasin(i * Gridinfo.ncols + j) = Gridinfo.NODATA_value Then
                    grdFlowCalID(i * Gridinfo.ncols + j) = Gridinfo.NODATA_value
                Else
                    grdFlowCalID(i * Gridinfo.ncols + j) = 0
                End If
            Next
        Next
        ReDim aryFlowCalCR(Gridinfo.ncols * Gridinfo.nrows)
        If (UBound(aryFlowCalCR) <> Gridinfo.ncols * Gridinfo.nrows) Then
            MessageBox.Show("malloc grid aryFlowCalCR error! \n")
        End If
        ' Two slots per routed cell plus spare; this ReDim replaces the array allocated just
        ' above.
        ReDim aryFlowCalCR(outlet_accum * 2 + 1)                                       '实际出记录只可能是累计量的两倍+2（头一个）
        Dim ID = 1
        ' ID starts at 1 and FlowCalID increments it after each cell.
        Call FlowCalID(grdFlowDir, grdFlowCalID, aryFlowCalCR, outlet_col, outlet_row, ID)

    End Sub

    ''' <summary>
    ''' 每个time_step内的网格数据初值处理
    ''' </summary>
    ''' <remarks>
    ''' 由于采用的是Run函数中先实现PP循环，然后才实现Route路由计算，所以此处要求
    ''' 所有带route计算的变量初值仅在time-step内赋一次初值.
    ''' </remarks>
    Private Sub InitStepVar()
        ' Sets every state grid once before the time loop. Basin cells get empty stores, a 0.001
        ' seed for interflow and percolation, baseflow from the configured density, and 0.02 as
        ' the first channel alpha. Cells outside the subbasins get NODATA in every grid.
        Dim ll As Integer
        Dim totalcell As Integer
        Dim AFK As Double
        totalcell = Gridinfo.ncols * Gridinfo.nrows
        For ll = 0 To totalcell - 1                '栅格网格计算中等于所有单元数
            If grdSubbasin(ll) <> Gridinfo.NODATA_value Then
                grdWc(ll) = 0
                grdSlopeDepth(ll) = 0
                grdWu(ll) = 0
                AFK = 0.3 * grdSoil_Csat(ll)
                ' Initial moisture is interpolated from PcurWater: 50 to 100 maps linearly from
                ' field capacity to saturation, and 0 to 50 from 0.3*Csat to field capacity. With
                ' Csat 0.45 and Cfc 0.3, 75 gives 0.375 and 25 gives 0.2175.
                If PcurWater > 50 And PcurWater <= 100 Then
                    grdCcur(ll) = (grdSoil_Csat(ll) - grdSoil_Cfc(ll)) * (PcurWater - 50) / 50
                    grdCcur(ll) += grdSoil_Cfc(ll)
                Else
                    grdCcur(ll) = (grdSoil_Cfc(ll) - AFK) * PcurWater / 50 + AFK
                End If
                grdQlat(ll) = 0.001
                grdWQlat(ll) = 0
                grdRs(ll) = 0
                grdQper(ll) = 0.001
                ' base_flow times time_delta times 0.036. base_flow is an Object holding a Double,
                ' so the product is late-bound.
                grdQg(ll) = base_flow * time_delta * 0.001 * 36                       '基流强度
                grdEp(ll) = 0
                grdEa(ll) = 0
                grdFlowDepth(ll) = 0
                grdFlowDepthTemp(ll) = 0
                grdChanH(ll) = 0
                grdQin(ll) = 0
                grdFlowQ(ll) = 0
                grdFlowQTemp(ll) = 0
                grdFlowQPrt(ll) = 0
                grdFlowH(ll) = 0
                grdPrecip(ll) = 0
                grdAlpha(ll) = 0.02
                grdAccumInf(ll) = 0
            Else
                grdWc(ll) = Gridinfo.NODATA_value
                grdSlopeDepth(ll) = Gridinfo.NODATA_value
                grdWu(ll) = Gridinfo.NODATA_value
                grdCcur(ll) = Gridinfo.NODATA_value
                grdQlat(ll) = Gridinfo.NODATA_value
                grdWQlat(ll) = Gridinfo.NODATA_value
                grdRs(ll) = Gridinfo.NODATA_value
                grdQper(ll) = Gridinfo.NODATA_value
                grdQg(ll) = Gridinfo.NODATA_value
                grdEp(ll) = Gridinfo.NODATA_value
                grdEa(ll) = Gridinfo.NODATA_value
                grdFlowDepth(ll) = Gridinfo.NODATA_value
                grdFlowDepthTemp(ll) = Gridinfo.NODATA_value
                grdChanH(ll) = Gridinfo.NODATA_value
                grdQin(ll) = Gridinfo.NODATA_value
                grdFlowQ(ll) = Gridinfo.NODATA_value
                grdFlowQTemp(ll) = Gridinfo.NODATA_value
                grdFlowQPrt(ll) = Gridinfo.NODATA_value                            '输出
                grdFlowH(ll) = Gridinfo.NODATA_value
                grdPrecip(ll) = Gridinfo.NODATA_value
                grdAlpha(ll) = Gridinfo.NODATA_value
                grdAccumInf(ll) = Gridinfo.NODATA_value
            End If
        Next
    End Sub
    ''' <summary>
    ''' 每step内的蒸发数据的时间初值处理
    ''' </summary>
    Private Sub InitStepEvap()
        ' Gives every basin cell the same potential evaporation, 0.01 per hour of step, so a
        ' one-hour step gives 0.01. run calls it at the start of each time step before
        ' GenerationFlow, and an exception calls Debugger.Break.
        Dim ll As Integer                   '坡面数组变量
        Dim nCellNum As Integer
        Try
            nCellNum = Gridinfo.ncols * Gridinfo.nrows
            For ll = 0 To nCellNum - 1                          '计算流域内所有单元
                If grdSubbasin(ll) <> Gridinfo.NODATA_value Then
                    grdEp(ll) = 1.0 / 100.0 * time_delta
                End If
            Next
        Catch ex As Exception
            Debugger.Break()
        End Try

    End Sub

    ''' <summary>
    ''' Subsurface routing entry point; it always uses the kinematic scheme.
    ''' </summary>
    Private Sub InterRoute()
        Call InterKinematicRoute()
    End Sub

    ''' <summary>流域内部的汇流计算，使用运动波近似的方法进行计算</summary>
    Private Sub InterKinematicRoute()
        ' Moves soil water downslope from type 2 cells in upstream-first order. Drainage is
        ' unsaturated conductivity Ks*(Ccur/Csat)^(2b+3) times the slope sine; after the cell-size
        ' terms cancel, the cell loses 0.01*slope*v*dt of moisture. A type 2 downstream cell in
        ' the same subbasin absorbs it and passes only the excess over saturation to grdQin. Any
        ' other same-subbasin cell receives it directly in grdQin. Water crossing into another
        ' subbasin or NODATA is not passed on.
        Dim l_Length As Double
        Dim x As Integer
        Dim y As Integer
        Dim alpha As Double
        Dim v As Double
        Dim dt As Double = runoff_delta
        Dim cellsize As Double
        Dim subid As Integer
        Dim dir As Integer
        Dim downX As Integer
        Dim downY As Integer
        Dim i As Integer
        Dim n As Integer
        Dim deltaH As Double
        Dim Slope As Double
        Dim ncols As Integer = Gridinfo.ncols
        Dim nrows As Integer = Gridinfo.nrows

        '子流域出流初始化
        For i = 0 To numSubbasin - 1
            aryOutletProp(i).Qg = 0
            aryOutletProp(i).Qs = 0
        Next
        '汇流演算过程
        For n = 0 To outlet_accum - 1
            x = aryFlowCalCR(n * 2) - 1
            y = aryFlowCalCR(n * 2 + 1) - 1
            ' Only type 2 cells drain soil water here; all other cells in the order are skipped.
            If grdCellType(y * ncols + x) <> 2 Then Continue For
            Dim direct As Integer = grdFlowDir(y * ncols + x)
            cellLength(direct, l_Length)
            cellsize = Gridinfo.cellsize * l_Length
            subid = grdSubbasin(y * ncols + x)                                     '取得当前单元所在的子流域号
            v = grdSoil_Ks(y * ncols + x) * (grdCcur(y * ncols + x) / grdSoil_Csat(y * ncols + x)) ^ (2 * grdSoil_b(y * ncols + x) + 3)
            Slope = grdSlope(y * ncols + x)
            alpha = Slope * v * 0.001        '单元土壤壤中流流量
            deltaH = Gridinfo.cellsize * 0.001 * grdSoil_Zs(y * ncols + x)
            If deltaH < 0 Then deltaH = 0
            Dim Q As Double  '计算的壤中流流量
            ' With slope sine 0.1, v 0.86 and dt 0.5, the cell's moisture drops by
            ' 0.01*0.1*0.86*0.5 = 0.00043.
            Q = 10 * Gridinfo.cellsize * 1000 * alpha * deltaH / (Gridinfo.cellsize * Gridinfo.cellsize) * dt
            grdCcur(y * ncols + x) -= Q / grdSoil_Zs(y * ncols + x)
            '壤中流下传处理
            dir = nextCell(grdFlowDir(y * ncols + x), x + 1, y + 1, downX, downY)
            If dir = 1 Then                '确定单元的下游是一个单元，流量下传
                If subid = grdSubbasin((downY - 1) * ncols + (downX - 1)) Then               '下游单元与当前单元属于相同的子流域
                    If grdCellType((downY - 1) * ncols + (downX - 1)) = 2 Then
                        grdCcur((downY - 1) * ncols + (downX - 1)) += Q / grdSoil_Zs((downY - 1) * ncols + (downX - 1))
                        If grdCcur((downY - 1) * ncols + (downX - 1)) > grdSoil_Csat((downY - 1) * ncols + (downX - 1)) Then
                            ' The excess moisture times depth becomes a volume through 0.001 and
                            ' the cell area, and dividing by dt turns it into a rate.
                            grdQin((downY - 1) * ncols + (downX - 1)) += (grdCcur((downY - 1) * ncols + (downX - 1)) - grdSoil_Csat((downY - 1) * ncols + (downX - 1))) * grdSoil_Zs((downY - 1) * ncols + (downX - 1)) * 0.001 * (Gridinfo.cellsize * Gridinfo.cellsize) / dt
                            grdCcur((downY - 1) * ncols + (downX - 1)) = grdSoil_Csat((downY - 1) * ncols + (downX - 1))
                        End If
                    Else
                        grdQin((downY - 1) * ncols + (downX - 1)) += Q * 0.001 * (Gridinfo.cellsize * Gridinfo.cellsize) / dt
                    End If
                Else
                    If grdSubbasin((downY - 1) * ncols + (downX - 1)) <> Gridinfo.NODATA_value Then '下游单元为另一个子流域的单元
                    Else                                      '下游单元为其它的流域
                    End If
                End If
            End If
        Next
    End Sub

    ''' <summary>信息导出到指定文件中，该数据文件为ASCII GRID文件，可以通过GIS平台进行显示</summary>
    ''' <param name="grd">数组名称</param>
    ''' <param name="FileName">文件名</param>
    Private Sub output(ByVal grd() As Double, ByRef FileName As String)
        ' Writes a grid as an ASCII raster: six tab-separated header lines in the order Import
        ' expects, then one line per row. Import reads only the second token of each header line,
        ' so the capitalised keys do not matter when the file is read back.
        Dim lrow As Integer
        Dim lcol As Integer
        Dim GridFileHandle As Integer = FileSystem.FreeFile()
        Dim st(5) As String
        FileSystem.FileOpen(GridFileHandle, FileName, OpenMode.Output)
        st(0) = "ncols" & vbTab & Gridinfo.ncols
        st(1) = "nrows" & vbTab & Gridinfo.nrows
        st(2) = "Xllcorner" & vbTab & Gridinfo.xllcorner
        st(3) = "Yllcorner" & vbTab & Gridinfo.yllcorner
        st(4) = "Cellsize" & vbTab & Gridinfo.cellsize
        st(5) = "NODATA_value" & vbTab & Gridinfo.NODATA_value
        Print(GridFileHandle, st(0), vbNewLine)
        Print(GridFileHandle, st(1), vbNewLine)
        Print(GridFileHandle, st(2), vbNewLine)
        Print(GridFileHandle, st(3), vbNewLine)
        Print(GridFileHandle, st(4), vbNewLine)
        Print(GridFileHandle, st(5), vbNewLine)
        For lrow = 0 To Gridinfo.nrows - 1
            For lcol = 0 To Gridinfo.ncols - 1
                Print(GridFileHandle, grd(lrow * Gridinfo.ncols + lcol))
            Next lcol
            Print(GridFileHandle, vbNewLine)
        Next lrow
        FileSystem.FileClose(GridFileHandle)
    End Sub

    ''' <summary>漫流汇流运算</summary>
    Private Sub OverlandRoute()
        ' Hillslope routing entry point; it always uses the kinematic scheme.
        Call SlopeKinematicRoute()
    End Sub

    ''' <summary>段内径流过程从河段末断面输出，计算段内流速</summary>
    Private Sub VelocityRoute()
        ' Turns the pond left by GenerationFlow into this step's surface runoff grdRs and empties
        ' the pond. All routing sub-steps then share one runoff value, and the next step's pond
        ' starts from that step's Pu. Runs once per time step, before the sub-step loop.
        Dim i As Double
        Dim v As Double
        Dim dt As Double = time_delta
        Dim totalcell As Double
        Dim m As Double

        totalcell = Gridinfo.ncols * Gridinfo.nrows
        v = 0.1                 '初始流速
        For i = 0 To totalcell - 1
            If grdSubbasin(i) = Gridinfo.NODATA_value Then Continue For
            m = Math.Sqrt(v) * 1 / 1 / grdLanduse_n(i)                                '单元内流速
            v = 1
            grdRs(i) = grdSlopeDepth(i)
            grdSlopeDepth(i) = 0                               '段内自成流量
        Next i
    End Sub

    ''' <summary>坡面水流汇流运动波近似法求解-线性</summary>
    Private Sub SlopeKinematicRoute()
        ' Hillslope counterpart of the kinematic channel solve, for cells at or below Accum_area.
        ' alpha uses land-use roughness, with the cell size in place of the wetted perimeter and
        ' the slope sine from run. The Newton tolerance is 1e-5 rather than 1e-6. Results flow
        ' into the downstream cell's grdQin, which feeds the channel solve in the same sub-step.
        ' This routine neither clears grdQin nor updates grdFlowQTemp; ChannelRoute's final loop
        ' does both.
        Dim l_Length As Double
        Dim x As Integer
        Dim y As Integer
        Dim alpha As Double
        Dim m As Double
        Dim i As Double
        Dim fk_old As Double
        Dim fk As Double
        Dim P As Double


        Dim dt As Double = runoff_delta
        Dim cellsize As Double
        Dim subid As Integer
        Dim direct As Integer     '当前单元的流向
        Dim dir As Integer
        Dim downX As Integer
        Dim downY As Integer
        Dim n As Integer
        Dim j As Integer
        Dim ncols As Integer = Gridinfo.ncols
        Dim nrows As Integer = Gridinfo.nrows

        '子流域出流初始化
        For i = 0 To numSubbasin - 1
            aryOutletProp(i).Qg = 0
            aryOutletProp(i).Qs = 0
        Next
        '汇流演算过程
        For n = 0 To outlet_accum - 1
            x = aryFlowCalCR(n * 2) - 1
            y = aryFlowCalCR(n * 2 + 1) - 1
            ' A roughness below -999 means land-use NODATA inside the routed network; End stops
            ' the whole application.
            If grdLanduse_n(y * ncols + x) < -999 Then
                MsgBox("土壤类型与DEM空间不一致!")
                End
            End If
            If grdFlowAccum(y * ncols + x) > Accum_area Then Continue For           '累计流过大的为河道单元，不进入坡面计算
            direct = grdFlowDir(y * ncols + x)
            cellLength(direct, l_Length)
            cellsize = Gridinfo.cellsize * l_Length
            subid = grdSubbasin(y * ncols + x)                                     '取得当前单元所在的子流域号
            m = 0.6
            alpha = power(grdLanduse_n(y * ncols + x) * power(Gridinfo.cellsize, 0.6667) * power(grdSlope(y * ncols + x), -0.5) / 3600, m)
            P = (grdRs(y * ncols + x) + grdQlat(y * ncols + x) + grdQg(y * ncols + x)) * 0.001 * (Gridinfo.cellsize / l_Length) / time_delta
            ' Type 2 cells get the storage-aware solve; other types pass inflow plus lateral input
            ' straight through.
            If grdCellType(y * ncols + x) = 2 Then
                j = 0
                Do
                    fk_old = (grdFlowQ(y * ncols + x) * dt / cellsize + alpha * power(grdFlowQ(y * ncols + x), m) - grdQin(y * ncols + x) * dt / cellsize - alpha * power(grdFlowQTemp(y * ncols + x), m)) - P * dt
                    fk = dt / cellsize + alpha * m * power(grdFlowQ(y * ncols + x), m - 1)
                    fk_old /= fk
                    grdFlowQ(y * ncols + x) -= fk_old
                    If grdFlowQ(y * ncols + x) < 0 Then
                        grdFlowQ(y * ncols + x) = -1 * grdFlowQ(y * ncols + x)
                    End If
                    If fk_old > -0.00001 And fk_old < 0.00001 Then
                        Exit Do
                    End If
                    j += 1
                Loop While j <= 19
            Else
                grdFlowQ(y * ncols + x) = grdQin(y * ncols + x) + P                  '坡面部分
            End If
            '将增加上游流量后的段末水流转换为要素计算所需的水深
            grdFlowH(y * ncols + x) = 1000 * alpha * power(grdFlowQ(y * ncols + x) + 0.00000001, m) '明渠水流的Manning计算公式
            '水流下传处理  连接相同子流域单元处理过程-=====================================================================
            dir = nextCell(grdFlowDir(y * ncols + x), x + 1, y + 1, downX, downY)
            If dir = 1 Then                '确定单元的下游是一个单元，流量下传
                ' Hillslope water passes only to a cell in the same subbasin; flow that leaves
                ' sets Qs, which the channel routine resets at its start.
                If subid = grdSubbasin((downY - 1) * ncols + (downX - 1)) Then               '下游单元与当前单元属于相同的子流域
                    grdQin((downY - 1) * ncols + (downX - 1)) += grdFlowQ(y * ncols + x)
                Else
                    If grdSubbasin((downY - 1) * ncols + (downX - 1)) <> Gridinfo.NODATA_value Then '下游单元为另一个子流域的单元，则按子流域出口处理
                        aryOutletProp(subID2aryID(subid)).Qs = grdFlowQ(y * ncols + x) / 3600                 '这是处于子流域内部的河道地表汇流量
                    Else                                      '下游单元为其它的流域，先按段末流处理，真正的出口处理应
                        aryOutletProp(subID2aryID(subid)).Qs = grdFlowQ(y * ncols + x) / 3600                 '不需要过多的处理，因为在主循环中已经判断
                    End If
                End If
            End If
        Next
    End Sub

#Region "小函数，用于简化程序书写的累赘"
    ''' <summary>
    ''' Returns 0 for any base within 1e-7 of zero instead of evaluating ^, so 0 raised to the
    ''' negative exponent m-1 in the Newton derivatives gives 0 rather than infinity. It is declared
    ''' without a return type, so it returns Object and the arithmetic around it is late-bound. A
    ''' negative base with a fractional exponent gives NaN from ^.
    ''' </summary>
    Private Function power(ByVal base As Double, ByVal exponent As Double)
        If (base > -0.0000001) And (base < 0.0000001) Then
            Return 0.0
        Else
            Return base ^ exponent
        End If
    End Function

#End Region
#End Region
End Class
