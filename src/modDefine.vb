' Holds the program-wide state in one VB module, so every part of the program reads and writes the
' same values. That state covers the CRaster grids and grid dimensions, the flood, rain gauge,
' radar and observation record lists, the raster key names, the land use and soil type parameter
' tables, the model settings and the working folder paths. The raster fields hold Nothing until
' other code assigns them. The parameter tables are parallel arrays that share one index order.
Imports System.Windows.Forms
Module modDefine
    Public Gridinfo As modStructure.grdheader
    Public rasBasinDEM As CRaster
    Public rasFlowDirect As CRaster
    Public rasFlowAccum As CRaster
    Public rasSlope As CRaster
    Public rasRivNet As CRaster
    Public rasSoilType As CRaster
    Public rasLandUse As CRaster
    Public rasWM As CRaster
    Public rasFc As CRaster
    Public rasET As CRaster
    Public rasRealRain As CRaster
    Public rasPastRain As CRaster
    Public rasGenFlow As CRaster
    Public rasFlowDepth As CRaster
    '保存临时和结果数据
    Public rasCommon As CRaster
    Public rasProperty As CRaster

    Public rasInterRain As CRaster
    Public rasResult As CRaster

    ''' <summary>
    ''' The record lists and colRaster are created empty when the module first initializes, so code
    ''' can add to them without creating them first.
    ''' </summary>
    Public RasInfo As New List(Of modStructure.stRasterInfo)

    Public nCols As Long
    Public nRows As Long
    Public dblNovalue As Double
    Public dblCellsize As Double
    Public dblXcorner As Double
    Public dblYcorner As Double
    Public nMatNum As Long
    Public nAdvance As Long
    Public colRaster As New CRasterCollecton
    Public bfBasinFiles As modStructure.stBasinFiles
    ''' <summary>
    ''' This is read once, when the module initializes, from the Windows Forms application's startup
    ''' folder, which is why System.Windows.Forms is imported.
    ''' </summary>
    Public strAppPath As String = Application.StartupPath

    Public bModelDefined As Boolean = False
    Public bProjectChanged As Boolean = False
    Public Flood As New List(Of modStructure.cFloodRecord)
    Public RainGauge As New List(Of modStructure.stRainGauge)
    Public RadarPoint As New List(Of modStructure.stRadarPoint)
    Public ObservePoint As New List(Of modStructure.stObservePoint)

    Public Const FASC As String = ".asc"
    Public Const FTXT As String = ".txt"
    Public Const KeyDEM As String = "DEM"
    Public Const KeySubbasin As String = "Subbasin"
    Public Const KeyFlowDirect As String = "FlowDirection"
    Public Const KeyFlowAccumu As String = "FlowAccumulation"
    Public Const KeySlope As String = "Slope"
    Public Const KeyCellType As String = "CellType"
    Public Const KeyReservoirCell As String = "ReservoieCell"
    Public Const KeyRiverCell As String = "RiverCell"
    Public Const KeyRivBWidthCell As String = "BottomWidth"
    Public Const KeyRivBSlopeCell As String = "BottomSlope"
    Public Const KeyRivSSlopeCell As String = "SideSlope"
    Public Const KeyManning As String = "Manning"
    Public Const KeySlopeCell As String = "SlopeCell"
    Public Const KeySoilWater As String = "SoilWater"
    Public Const KeyLanduse As String = "Landuse"
    Public Const KeySoiltype As String = "Soiltype"
    ''' <summary>
    ''' These two keys reappear as prefixes in LUPropKey and STPropKey, joined by an underscore, for
    ''' example "LanduseProperty_Fper".
    ''' </summary>
    Public Const KeyLanduseProperty As String = "LanduseProperty"
    Public Const KeySoiltypeProperty As String = "SoiltypeProperty"

    '用于保存和读取模型参数 
    'LUProp,的KEY
    Public LUProp() As String = {"ID", "Name", "Fper", "Iu", "LAI", "v", "n"}
    ''' <summary>
    ''' Entry i of LUProp, LUPropKey, LUPropValue, LUPropCnName and LUPropFName all describe one
    ''' property, and each array has seven entries. Entries 0 and 1 are ID and Name, which keep
    ''' plain keys and a default of 0, so adding a property means inserting at the same position in
    ''' all five arrays.
    ''' </summary>
    Public LUPropKey() As String = {"ID", "Name", "LanduseProperty_Fper", _
                        "LanduseProperty_Iu", "LanduseProperty_LAI", "LanduseProperty_v", _
                        "LanduseProperty_n"}
    ''' <summary>
    ''' Default values by index, for example index 2 (Fper) defaults to 0.8 and index 5 (v) to 0.2.
    ''' </summary>
    Public LUPropValue() As Single = {0, 0, 0.8, 2, 0.6, 0.2, 0.1}
    Public LUPropCnName() As String = {"ID", "土地利用类型名称", "不透水比例", "上层截留能力", "叶面积指数", "蒸发系数", "土壤曼宁系数"}
    Public LUPropFName() As String = {"ID", "Name", "paraFper", "paraIu.asc", _
                        "paraLAI", "paraEvaCoe", _
                        "paraN"}

    ''' <summary>
    ''' The soil arrays use the same parallel layout, for example index 5 is Ks with key
    ''' "SoiltypeProperty_Ks", default 6 and file name "paraConductivity".
    ''' </summary>
    Public STProp() As String = {"ID", "Name", "Zs", "Csat", "Cfc", "Ks", "b"}
    Public STPropKey() As String = {"ID", "Name", "SoiltypeProperty_Zs", "SoiltypeProperty_Csat", _
                        "SoiltypeProperty_Cfc", "SoiltypeProperty_Ks", _
                        "SoiltypeProperty_b"}
    Public STPropValue() As Single = {0, 0, 1000, 0.486, _
                                        0.315, 6, _
                                        2.5}
    Public STPropCnName() As String = {"ID", "土壤类型名称", "土壤厚度", "土壤饱和含水率", "土壤田间持水量", "土壤饱和水力传导率", "土壤系数"}
    Public STPropFName() As String = {"ID", "Name", "paraThickness", "paraSaturation", _
                       "paraField", "paraConductivity", _
                       "paraSoilPoro"}


    ''' <summary>
    ''' These settings keep these starting values until other code overwrites them; AlgoRivFlux
    ''' starts at 2 while the other algorithm selectors start at 1.
    ''' </summary>
    Public K As Single = 0.995
    Public InitSW As Single = 30
    Public Time_Delta As Integer = 60
    Public Simu_Delta As Integer = 12
    Public ModelUnit As String = "Minute"
    Public Accum_Num As Single = 0
    Public AlgoEvp As Integer = 1
    Public algoGenFlow As Integer = 1
    Public AlgoSlopFlux As Integer = 1
    Public AlgoRivFlux As Integer = 2

    '存储结果的名字 用于曲线等显示
    Public simuDischarge As String = "simuDischarge"
    ''' <summary>
    ''' Only simuDischarge has a name at startup; the other result names stay Nothing until
    ''' assigned.
    ''' </summary>
    Public simuEvpor As String = Nothing
    Public simuFlowDepth As String = Nothing
    Public simuInfiltration As String = Nothing
    Public simuInterFlow As String = Nothing
    Public simuLeakage As String = Nothing
    Public simuVelocity As String = Nothing

    Public strDataFol As String = Nothing
    Public strParamFol As String = Nothing
    Public strSimulFol As String = Nothing
    Public strDocuFol As String = Nothing
    Public strWrkFol As String = Nothing
    Public strCaliFol As String = Nothing

    '用于保存中间结果和最后的结果
    Public SimulationFolder As String = "Simulation"

End Module
