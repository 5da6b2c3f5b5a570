''' <summary>
''' Keeps a hydrological model's settings as named string pairs and moves them to and from one INI
''' file through the Win32 ANSI profile functions. Each setting is a CConfigKey whose KeyName is the
''' INI key and whose KeyValue field is passed by reference into GetOrWriteIniFileString, which
''' either fills it from the file or writes it out. LoadConfig and SaveConfig walk the same fixed
''' list of keys section by section, so a key added to one must be added to the other under the same
''' section constant. FileName must be set before either call. The rain entries are the only
''' variable part: a count read from CountOfRainTimes, or assigned through RnCountOfTimes, sizes
''' RnValues and yields the keys Rains1, Rains2 and so on.
''' </summary>
Public Class CModelConfig
    ' *************************
    ' ** 读取函数声明
    ' *************************
    Private Declare Function GetPrivateProfileString Lib "kernel32" Alias "GetPrivateProfileStringA" (ByVal lpApplicationName As String, ByVal lpKeyName As String, ByVal lpDefault As String, ByVal lpReturnedString As String, ByVal nSize As Int32, ByVal lpFileName As String) As Int32

    ' *************************
    ' ** 写入函数声明
    ' *************************
    Private Declare Function WritePrivateProfileString Lib "kernel32" Alias "WritePrivateProfileStringA" (ByVal lpApplicationName As String, ByVal lpKeyName As String, ByVal lpString As String, ByVal lpFileName As String) As Int32
    ''' <summary>
    ''' Path of the INI file used by every read and write, and it must be set before LoadConfig or
    ''' SaveConfig. The profile API resolves a bare name without a directory against the Windows
    ''' directory, not the working directory, so a full path is the usual form.
    ''' </summary>
    Public FileName As String


    ' *************************
    ' ** (Section 1) 基础数据设置
    ' *************************
    Private Const BasinDataSection As String = "BasinData"
    ''' <summary>
    ''' The only key stored under BasinData.
    ''' </summary>
    Public dataSubbasin As New CConfigKey("dataSubbasin")            ' 应该从 dataInfo.infoSubbasin 中取, 应该是一个目录
    ''' <summary>
    ''' Grouped here with the basin keys, but LoadConfig and SaveConfig read and write it under
    ''' SoilTypeData, next to the grdSoil keys.
    ''' </summary>
    Public dataSoilType As New CConfigKey("dataSoilType")
    ''' <summary>
    ''' Grouped here, but stored under LandUseData next to the grdLanduse keys, not under BasinData.
    ''' </summary>
    Public dataLanduse As New CConfigKey("dataLanduse")              ' 二者为项目下 dataInfo.infoLanduse 中

    Private Const RiverNetDataSection As String = "RiverNetData"
    ''' <summary>
    ''' The four river keys below all go to RiverNetData.
    ''' </summary>
    Public dataRiverNet As New CConfigKey("dataRiverNet")
    Public dataRiverBottomWidth As New CConfigKey("dataRiverBottomWidth")
    ''' <summary>
    ''' The INI key is the string argument, spelled as shown, so renaming the field leaves the
    ''' stored key name unchanged; the file must use the key name exactly as written here.
    ''' </summary>
    Public dataRiverBottomSlope As New CConfigKey("dataRiverBottomSlop")
    Public dataRiverSideSlope As New CConfigKey("dataRiverSideSlope")

    ' *******************************
    ' ** (Section 2) 土壤参数网格设置
    ' *******************************
    Private Const SoilTypeDataSection As String = "SoilTypeData"
    ''' <summary>
    ''' Keys built with the one-argument constructor start with KeyValue Nothing and hold no value
    ''' until LoadConfig fills them or a caller assigns one.
    ''' </summary>
    Public grdSoil_Zs As New CConfigKey("grdSoil_Zs")
    Public grdSoil_Csat As New CConfigKey("grdSoil_Csat")
    Public grdSoil_Cfc As New CConfigKey("grdSoil_Cfc")
    Public grdSoil_Ks As New CConfigKey("grdSoil_Ks")
    Public grdSoil_b As New CConfigKey("grdSoil_b")
    ' *******************************
    ' ** (Section 3) 土地利用数据设置
    ' *******************************
    Private Const LandUseDataSection As String = "LandUseData"
    Public grdLanduse_v As New CConfigKey("grdLanduse_v")
    Public grdLanduse_Iu As New CConfigKey("grdLanduse_Iu")
    Public grdLanduse_LAI As New CConfigKey("grdLanduse_LAI")
    Public grdLanduse_Fper As New CConfigKey("grdLanduse_Fper")
    Public grdLanduse_n As New CConfigKey("grdLanduse_n")

    ' *****************************
    ' ** (Section 4) 模型求解参数数据
    ' *****************************
    Private Const ParametersSection As String = "Parameters"
    ''' <summary>
    ''' The field names use the "param" prefix while the stored keys use "para"; the file must match
    ''' the quoted strings.
    ''' </summary>
    Public paramManning As New CConfigKey("paraManning")
    Public paramSlope As New CConfigKey("paraSlope")
    Public paramFlowDirection As New CConfigKey("paraFlowDirection")
    Public paramCellType As New CConfigKey("paraCellType")

    ' ***************************************
    ' ** (Section 5) 目标数据(观测流量过程数据)
    ' ***************************************
    Private Const ObserveDischargeDataSection As String = "ObserveDischargeData"
    ''' <summary>
    ''' Stored as ObserveDischarge, not under the field name.
    ''' </summary>
    Public ObsDischarge As New CConfigKey("ObserveDischarge")
    ''' <summary>
    ''' The default format string is kept only until LoadConfig runs; if the key is absent from the
    ''' file, the read replaces it with an empty string.
    ''' </summary>
    Public ObsFormatOfFileName As New CConfigKey("FormatOfDischargeFileName", "0#")

    ' *****************************************
    ' ** (Section 6) 模型仿真的每场降雨过程数据设置
    ' ****************************************
    Private Const RainsDataSection As String = "RainsData"
    ''' <summary>
    ''' Private backing key for RnCountOfTimes. LoadConfig fills it straight from the file and then
    ''' sizes RnValues from it, while the property setter sizes RnValues before copying the value
    ''' in.
    ''' </summary>
    Private _RnCountOfTimes As New CConfigKey("CountOfRainTimes")
    Public RnTypeOfInterpolation As New CConfigKey("TypeOfInterpolation")
    Public RnNameOfFlood As New CConfigKey("NameOfFlood")
    Public RnFormatOfFilesName As New CConfigKey("FormatOfRainsFilesName", "#0#000#")
    ''' <summary>
    ''' One key per rain entry, named Rains1 to RainsN, with index i holding key Rains(i+1). It is
    ''' Nothing until LoadConfig or the RnCountOfTimes setter sizes it.
    ''' </summary>
    Public RnValues() As CConfigKey

    ' ******************
    ' ** 模型设置
    ' ******************
    Private Const ModelSettingSection As String = "ModelSetting"
    'Model Setting
    Public ModelUnit As New CConfigKey("ModelUnit", "Minute")
    ''' <summary>
    ''' Defaults like this one hold only until LoadConfig runs. A key missing from the file reads
    ''' back as an empty string and overwrites the default, so after a load from a file without
    ''' Time_Delta the value is empty, not "60".
    ''' </summary>
    Public Time_Delta As New CConfigKey("Time_Delta", "60")
    Public Simu_Delta As New CConfigKey("Simu_Delta", "12")
    Public Base_Flow As New CConfigKey("Base_Flow", "5")
    Public Base_Flow_Unit As New CConfigKey("Base_Flow_Unit", "m^3/s/100km^2")
    Public Accum_Area As New CConfigKey("Accum_Area", "2")
    Public Accum_Area_Unit As New CConfigKey("Accum_Area_Unit", "KM^2")
    Public K As New CConfigKey("K", "0.995")
    Public AlgoEvpor As New CConfigKey("AlgoEvpor", "1")
    Public AlgoSurFlow As New CConfigKey("AlgoSurFlow", "1")
    Public AlgoSloFlow As New CConfigKey("AlgoSloFlow", "1")
    Public AlgoGrdFlow As New CConfigKey("AlgoGrdFlow", "1")
    Public AlgoConFlux As New CConfigKey("AlgoConFlux", "1")

    ' ****************************************
    ' ** (Section 8) 模型结果的输出
    ' ****************************************
    Private Const ResultDataSection As String = "ResultData"
    ''' <summary>
    ''' Single-character default that LoadConfig also replaces with an empty string if the key is
    ''' missing.
    ''' </summary>
    Public SeparatorCharOfResult As New CConfigKey("SeparatorCharOfResult", "|") '间隔符
    ''' <summary>
    ''' No default: stays Nothing until loaded or assigned.
    ''' </summary>
    Public TypeOfResult As New CConfigKey("TypeOfResult") '结果类型(TypeOfResult)
    Public FolderOfResult As New CConfigKey("FolderOfResult") '结果目录(FileNameOfResult)
    Public NameOfResultFiles As New CConfigKey("NameOfResultFiles") '结果文件名(RainFileName)
    Public FormatOfResultFilesName As New CConfigKey("FormatOfResultFilesName", "#0#000#") '结果文件格式(FormatOfResultFilesName)
    ''' <summary>
    ''' Tells GetOrWriteIniFileString which direction to go. Reading is the default when the
    ''' argument is omitted.
    ''' </summary>
    Public Enum eAccessMode
        GetProfileString
        WriteProfileString
    End Enum

    ''' <summary>
    ''' Reads or writes one key. Because Value is ByRef and callers pass the KeyValue field itself,
    ''' a read stores the result directly into that CConfigKey, while a write sends it to the file
    ''' unchanged. The return value reports success, but LoadConfig and SaveConfig ignore it.
    ''' </summary>
    Private Function GetOrWriteIniFileString(ByVal IniFilename As String, ByVal Session As String, ByVal KeyName As String, ByRef Value As String, Optional ByVal HdlType As eAccessMode = eAccessMode.GetProfileString) As Boolean
        Try
            Dim intI As Long
            Dim strTemp As String
            strTemp = Nothing
            ' Gives the API a 256-space buffer to write into; a ByVal String in a Declare is
            ' marshalled as a writable ANSI buffer, so its length caps what can be returned.
            strTemp = LSet(strTemp, 256)
            Select Case HdlType
                Case eAccessMode.GetProfileString        '读出INI文件中的指定值
                    ' The default is an empty string, so a missing key or section yields "".
                    ' Passing 255 lets the API copy at most 254 characters plus the terminating
                    ' null, and it cuts longer values at that length.
                    intI = GetPrivateProfileString(Session, KeyName, "", strTemp, 255, IniFilename)
                    ' Keeps only the text before the first null the API wrote. The spaces after it
                    ' are discarded, so a 3-character value comes back as exactly 3 characters.
                    Value = Left$(strTemp, InStr(strTemp, Chr(0)) - 1)
                Case eAccessMode.WriteProfileString      '添入指定的值
                    ' When Value is Nothing, the API receives a null string and deletes the key
                    ' instead of writing it, so saving an unset key removes it from the file.
                    intI = WritePrivateProfileString(Session, KeyName, Value, IniFilename)
            End Select
            ' For a read, intI is the number of characters copied, so an empty or missing value
            ' returns False even though Value was set to "". For a write, any nonzero result means
            ' success.
            If intI > 0 Then
                Return True
            End If
        Catch thispro As Exception
            ' Exceptions, including those from the interop calls, are swallowed here. A call that
            ' neither throws nor succeeds falls out of the Function and returns the default False.
            Return False
        End Try
    End Function

    ''' <summary>
    ''' Writes every setting to FileName, section by section, in the same order LoadConfig reads
    ''' them. Each call is independent, and a failed write is not reported, so the remaining keys
    ''' are still written.
    ''' </summary>
    Public Sub SaveConfig()
        ' Every value that is still Nothing at this point, such as keys that were never loaded or
        ' assigned, is deleted from the file rather than written as empty.
        GetOrWriteIniFileString(FileName, BasinDataSection, dataSubbasin.KeyName, dataSubbasin.KeyValue, eAccessMode.WriteProfileString)
        GetOrWriteIniFileString(FileName, RiverNetDataSection, dataRiverNet.KeyName, dataRiverNet.KeyValue, eAccessMode.WriteProfileString)
        GetOrWriteIniFileString(FileName, RiverNetDataSection, dataRiverBottomWidth.KeyName, dataRiverBottomWidth.KeyValue, eAccessMode.WriteProfileString)
        GetOrWriteIniFileString(FileName, RiverNetDataSection, dataRiverBottomSlope.KeyName, dataRiverBottomSlope.KeyValue, eAccessMode.WriteProfileString)
        GetOrWriteIniFileString(FileName, RiverNetDataSection, dataRiverSideSlope.KeyName, dataRiverSideSlope.KeyValue, eAccessMode.WriteProfileString)

        ' dataSoilType is written here under SoilTypeData, matching where LoadConfig looks for it.
        GetOrWriteIniFileString(FileName, SoilTypeDataSection, dataSoilType.KeyName, dataSoilType.KeyValue, eAccessMode.WriteProfileString)
        GetOrWriteIniFileString(FileName, SoilTypeDataSection, grdSoil_Zs.KeyName, grdSoil_Zs.KeyValue, eAccessMode.WriteProfileString)
        GetOrWriteIniFileString(FileName, SoilTypeDataSection, grdSoil_Csat.KeyName, grdSoil_Csat.KeyValue, eAccessMode.WriteProfileString)
        GetOrWriteIniFileString(FileName, SoilTypeDataSection, grdSoil_Cfc.KeyName, grdSoil_Cfc.KeyValue, eAccessMode.WriteProfileString)
        GetOrWriteIniFileString(FileName, SoilTypeDataSection, grdSoil_Ks.KeyName, grdSoil_Ks.KeyValue, eAccessMode.WriteProfileString)
        GetOrWriteIniFileString(FileName, SoilTypeDataSection, grdSoil_b.KeyName, grdSoil_b.KeyValue, eAccessMode.WriteProfileString)

        ' dataLanduse likewise goes under LandUseData.
        GetOrWriteIniFileString(FileName, LandUseDataSection, dataLanduse.KeyName, dataLanduse.KeyValue, eAccessMode.WriteProfileString)
        GetOrWriteIniFileString(FileName, LandUseDataSection, grdLanduse_v.KeyName, grdLanduse_v.KeyValue, eAccessMode.WriteProfileString)
        GetOrWriteIniFileString(FileName, LandUseDataSection, grdLanduse_Iu.KeyName, grdLanduse_Iu.KeyValue, eAccessMode.WriteProfileString)
        GetOrWriteIniFileString(FileName, LandUseDataSection, grdLanduse_LAI.KeyName, grdLanduse_LAI.KeyValue, eAccessMode.WriteProfileString)
        GetOrWriteIniFileString(FileName, LandUseDataSection, grdLanduse_Fper.KeyName, grdLanduse_Fper.KeyValue, eAccessMode.WriteProfileString)
        GetOrWriteIniFileString(FileName, LandUseDataSection, grdLanduse_n.KeyName, grdLanduse_n.KeyValue, eAccessMode.WriteProfileString)

        GetOrWriteIniFileString(FileName, ParametersSection, paramManning.KeyName, paramManning.KeyValue, eAccessMode.WriteProfileString)
        GetOrWriteIniFileString(FileName, ParametersSection, paramSlope.KeyName, paramSlope.KeyValue, eAccessMode.WriteProfileString)
        GetOrWriteIniFileString(FileName, ParametersSection, paramFlowDirection.KeyName, paramFlowDirection.KeyValue, eAccessMode.WriteProfileString)
        GetOrWriteIniFileString(FileName, ParametersSection, paramCellType.KeyName, paramCellType.KeyValue, eAccessMode.WriteProfileString)

        GetOrWriteIniFileString(FileName, ObserveDischargeDataSection, ObsDischarge.KeyName, ObsDischarge.KeyValue, eAccessMode.WriteProfileString)
        GetOrWriteIniFileString(FileName, ObserveDischargeDataSection, ObsFormatOfFileName.KeyName, ObsFormatOfFileName.KeyValue, eAccessMode.WriteProfileString)

        ' The count is written from the private field as it stands, whether or not RnValues has
        ' the same length.
        GetOrWriteIniFileString(FileName, RainsDataSection, _RnCountOfTimes.KeyName, _RnCountOfTimes.KeyValue, eAccessMode.WriteProfileString)
        GetOrWriteIniFileString(FileName, RainsDataSection, RnTypeOfInterpolation.KeyName, RnTypeOfInterpolation.KeyValue, eAccessMode.WriteProfileString)
        GetOrWriteIniFileString(FileName, RainsDataSection, RnNameOfFlood.KeyName, RnNameOfFlood.KeyValue, eAccessMode.WriteProfileString)
        GetOrWriteIniFileString(FileName, RainsDataSection, RnFormatOfFilesName.KeyName, RnFormatOfFilesName.KeyValue, eAccessMode.WriteProfileString)
        Dim iIndex As Integer
        ' RnValues stays Nothing until LoadConfig or the RnCountOfTimes setter sizes it: then no
        ' RainsN key is written. The number of RainsN keys written follows the array length, not
        ' the stored count value.
        If RnValues IsNot Nothing Then
            ' UBound plus one is the array length. An empty array from a zero count gives UBound
            ' -1, so the loop runs zero times. For three entries it runs from 1 to 3 and writes
            ' Rains1 to Rains3.
            For iIndex = 1 To UBound(RnValues) + 1
                ' Guards against entries that ReDim left as Nothing, using the same Rains naming
                ' as LoadConfig so the key name matches the slot.
                If RnValues(iIndex - 1) Is Nothing Then RnValues(iIndex - 1) = New CConfigKey("Rains" & iIndex.ToString)
                GetOrWriteIniFileString(FileName, RainsDataSection, RnValues(iIndex - 1).KeyName, RnValues(iIndex - 1).KeyValue, eAccessMode.WriteProfileString)
            Next
        End If


        ' Constructor defaults for the model settings are written out too, so saving before any
        ' load creates them in the file.
        GetOrWriteIniFileString(FileName, ModelSettingSection, ModelUnit.KeyName, ModelUnit.KeyValue, eAccessMode.WriteProfileString)
        GetOrWriteIniFileString(FileName, ModelSettingSection, Time_Delta.KeyName, Time_Delta.KeyValue, eAccessMode.WriteProfileString)
        GetOrWriteIniFileString(FileName, ModelSettingSection, Simu_Delta.KeyName, Simu_Delta.KeyValue, eAccessMode.WriteProfileString)
        GetOrWriteIniFileString(FileName, ModelSettingSection, Base_Flow.KeyName, Base_Flow.KeyValue, eAccessMode.WriteProfileString)
        GetOrWriteIniFileString(FileName, ModelSettingSection, Base_Flow_Unit.KeyName, Base_Flow_Unit.KeyValue, eAccessMode.WriteProfileString)
        GetOrWriteIniFileString(FileName, ModelSettingSection, Accum_Area.KeyName, Accum_Area.KeyValue, eAccessMode.WriteProfileString)
        GetOrWriteIniFileString(FileName, ModelSettingSection, Accum_Area_Unit.KeyName, Accum_Area_Unit.KeyValue, eAccessMode.WriteProfileString)
        GetOrWriteIniFileString(FileName, ModelSettingSection, K.KeyName, K.KeyValue, eAccessMode.WriteProfileString)
        GetOrWriteIniFileString(FileName, ModelSettingSection, AlgoEvpor.KeyName, AlgoEvpor.KeyValue, eAccessMode.WriteProfileString)
        GetOrWriteIniFileString(FileName, ModelSettingSection, AlgoSurFlow.KeyName, AlgoSurFlow.KeyValue, eAccessMode.WriteProfileString)
        GetOrWriteIniFileString(FileName, ModelSettingSection, AlgoSloFlow.KeyName, AlgoSloFlow.KeyValue, eAccessMode.WriteProfileString)
        GetOrWriteIniFileString(FileName, ModelSettingSection, AlgoGrdFlow.KeyName, AlgoGrdFlow.KeyValue, eAccessMode.WriteProfileString)
        GetOrWriteIniFileString(FileName, ModelSettingSection, AlgoConFlux.KeyName, AlgoConFlux.KeyValue, eAccessMode.WriteProfileString)

        ' The result settings are the last block and mirror the final reads in LoadConfig.
        GetOrWriteIniFileString(FileName, ResultDataSection, SeparatorCharOfResult.KeyName, SeparatorCharOfResult.KeyValue, eAccessMode.WriteProfileString)
        GetOrWriteIniFileString(FileName, ResultDataSection, TypeOfResult.KeyName, TypeOfResult.KeyValue, eAccessMode.WriteProfileString)
        GetOrWriteIniFileString(FileName, ResultDataSection, FolderOfResult.KeyName, FolderOfResult.KeyValue, eAccessMode.WriteProfileString)
        GetOrWriteIniFileString(FileName, ResultDataSection, NameOfResultFiles.KeyName, NameOfResultFiles.KeyValue, eAccessMode.WriteProfileString)
        GetOrWriteIniFileString(FileName, ResultDataSection, FormatOfResultFilesName.KeyName, FormatOfResultFilesName.KeyValue, eAccessMode.WriteProfileString)
    End Sub

    ''' <summary>
    ''' Fills every key from FileName, replacing current values. A key missing from the file becomes
    ''' "", including those that had constructor defaults. The rain block must come after
    ''' CountOfRainTimes is read, because that count decides how many Rains keys are fetched.
    ''' </summary>
    Public Sub LoadConfig()
        ' Each read writes into the KeyValue field passed by reference and leaves KeyName
        ' unchanged.
        GetOrWriteIniFileString(FileName, BasinDataSection, dataSubbasin.KeyName, dataSubbasin.KeyValue, eAccessMode.GetProfileString)
        GetOrWriteIniFileString(FileName, RiverNetDataSection, dataRiverNet.KeyName, dataRiverNet.KeyValue, eAccessMode.GetProfileString)
        GetOrWriteIniFileString(FileName, RiverNetDataSection, dataRiverBottomWidth.KeyName, dataRiverBottomWidth.KeyValue, eAccessMode.GetProfileString)
        GetOrWriteIniFileString(FileName, RiverNetDataSection, dataRiverBottomSlope.KeyName, dataRiverBottomSlope.KeyValue, eAccessMode.GetProfileString)
        GetOrWriteIniFileString(FileName, RiverNetDataSection, dataRiverSideSlope.KeyName, dataRiverSideSlope.KeyValue, eAccessMode.GetProfileString)

        GetOrWriteIniFileString(FileName, SoilTypeDataSection, dataSoilType.KeyName, dataSoilType.KeyValue, eAccessMode.GetProfileString)
        GetOrWriteIniFileString(FileName, SoilTypeDataSection, grdSoil_Zs.KeyName, grdSoil_Zs.KeyValue, eAccessMode.GetProfileString)
        GetOrWriteIniFileString(FileName, SoilTypeDataSection, grdSoil_Csat.KeyName, grdSoil_Csat.KeyValue, eAccessMode.GetProfileString)
        GetOrWriteIniFileString(FileName, SoilTypeDataSection, grdSoil_Cfc.KeyName, grdSoil_Cfc.KeyValue, eAccessMode.GetProfileString)
        GetOrWriteIniFileString(FileName, SoilTypeDataSection, grdSoil_Ks.KeyName, grdSoil_Ks.KeyValue, eAccessMode.GetProfileString)
        GetOrWriteIniFileString(FileName, SoilTypeDataSection, grdSoil_b.KeyName, grdSoil_b.KeyValue, eAccessMode.GetProfileString)

        GetOrWriteIniFileString(FileName, LandUseDataSection, dataLanduse.KeyName, dataLanduse.KeyValue, eAccessMode.GetProfileString)
        GetOrWriteIniFileString(FileName, LandUseDataSection, grdLanduse_v.KeyName, grdLanduse_v.KeyValue, eAccessMode.GetProfileString)
        GetOrWriteIniFileString(FileName, LandUseDataSection, grdLanduse_Iu.KeyName, grdLanduse_Iu.KeyValue, eAccessMode.GetProfileString)
        GetOrWriteIniFileString(FileName, LandUseDataSection, grdLanduse_LAI.KeyName, grdLanduse_LAI.KeyValue, eAccessMode.GetProfileString)
        GetOrWriteIniFileString(FileName, LandUseDataSection, grdLanduse_Fper.KeyName, grdLanduse_Fper.KeyValue, eAccessMode.GetProfileString)
        GetOrWriteIniFileString(FileName, LandUseDataSection, grdLanduse_n.KeyName, grdLanduse_n.KeyValue, eAccessMode.GetProfileString)

        GetOrWriteIniFileString(FileName, ParametersSection, paramManning.KeyName, paramManning.KeyValue, eAccessMode.GetProfileString)
        GetOrWriteIniFileString(FileName, ParametersSection, paramSlope.KeyName, paramSlope.KeyValue, eAccessMode.GetProfileString)
        GetOrWriteIniFileString(FileName, ParametersSection, paramFlowDirection.KeyName, paramFlowDirection.KeyValue, eAccessMode.GetProfileString)
        GetOrWriteIniFileString(FileName, ParametersSection, paramCellType.KeyName, paramCellType.KeyValue, eAccessMode.GetProfileString)

        GetOrWriteIniFileString(FileName, ObserveDischargeDataSection, ObsDischarge.KeyName, ObsDischarge.KeyValue, eAccessMode.GetProfileString)
        GetOrWriteIniFileString(FileName, ObserveDischargeDataSection, ObsFormatOfFileName.KeyName, ObsFormatOfFileName.KeyValue, eAccessMode.GetProfileString)

        ' This must stay before the rain loop, which depends on the count it loads.
        GetOrWriteIniFileString(FileName, RainsDataSection, _RnCountOfTimes.KeyName, _RnCountOfTimes.KeyValue, eAccessMode.GetProfileString)
        GetOrWriteIniFileString(FileName, RainsDataSection, RnTypeOfInterpolation.KeyName, RnTypeOfInterpolation.KeyValue, eAccessMode.GetProfileString)
        GetOrWriteIniFileString(FileName, RainsDataSection, RnNameOfFlood.KeyName, RnNameOfFlood.KeyValue, eAccessMode.GetProfileString)
        GetOrWriteIniFileString(FileName, RainsDataSection, RnFormatOfFilesName.KeyName, RnFormatOfFilesName.KeyValue, eAccessMode.GetProfileString)
        Dim iIndex As Integer
        Dim iCount As Integer
        ' Val reads the leading number and gives 0 for an empty or non-numeric value. Assigning
        ' the Double to Integer rounds it, so "3" gives 3 and a missing key gives 0.
        iCount = Val(_RnCountOfTimes.KeyValue)
        ' Replaces any previous array, so earlier rain values are dropped. A count of 0 gives
        ' ReDim(-1), an empty array, and the loop below then does nothing.
        ReDim RnValues(iCount - 1)
        For iIndex = 1 To iCount
            ' Slot i gets key Rains(i+1). For a count of 2, the keys read are Rains1 and Rains2
            ' into slots 0 and 1.
            RnValues(iIndex - 1) = New CConfigKey("Rains" & iIndex.ToString)
            GetOrWriteIniFileString(FileName, RainsDataSection, RnValues(iIndex - 1).KeyName, RnValues(iIndex - 1).KeyValue, eAccessMode.GetProfileString)
        Next

        ' Settings after the rain block are read the same way, whatever the rain count.
        GetOrWriteIniFileString(FileName, ModelSettingSection, ModelUnit.KeyName, ModelUnit.KeyValue, eAccessMode.GetProfileString)
        GetOrWriteIniFileString(FileName, ModelSettingSection, Time_Delta.KeyName, Time_Delta.KeyValue, eAccessMode.GetProfileString)
        GetOrWriteIniFileString(FileName, ModelSettingSection, Simu_Delta.KeyName, Simu_Delta.KeyValue, eAccessMode.GetProfileString)
        GetOrWriteIniFileString(FileName, ModelSettingSection, Base_Flow.KeyName, Base_Flow.KeyValue, eAccessMode.GetProfileString)
        GetOrWriteIniFileString(FileName, ModelSettingSection, Base_Flow_Unit.KeyName, Base_Flow_Unit.KeyValue, eAccessMode.GetProfileString)
        GetOrWriteIniFileString(FileName, ModelSettingSection, Accum_Area.KeyName, Accum_Area.KeyValue, eAccessMode.GetProfileString)
        GetOrWriteIniFileString(FileName, ModelSettingSection, Accum_Area_Unit.KeyName, Accum_Area_Unit.KeyValue, eAccessMode.GetProfileString)
        GetOrWriteIniFileString(FileName, ModelSettingSection, K.KeyName, K.KeyValue, eAccessMode.GetProfileString)
        GetOrWriteIniFileString(FileName, ModelSettingSection, AlgoEvpor.KeyName, AlgoEvpor.KeyValue, eAccessMode.GetProfileString)
        GetOrWriteIniFileString(FileName, ModelSettingSection, AlgoSurFlow.KeyName, AlgoSurFlow.KeyValue, eAccessMode.GetProfileString)
        GetOrWriteIniFileString(FileName, ModelSettingSection, AlgoSloFlow.KeyName, AlgoSloFlow.KeyValue, eAccessMode.GetProfileString)
        GetOrWriteIniFileString(FileName, ModelSettingSection, AlgoGrdFlow.KeyName, AlgoGrdFlow.KeyValue, eAccessMode.GetProfileString)
        GetOrWriteIniFileString(FileName, ModelSettingSection, AlgoConFlux.KeyName, AlgoConFlux.KeyValue, eAccessMode.GetProfileString)

        GetOrWriteIniFileString(FileName, ResultDataSection, SeparatorCharOfResult.KeyName, SeparatorCharOfResult.KeyValue, eAccessMode.GetProfileString)
        GetOrWriteIniFileString(FileName, ResultDataSection, TypeOfResult.KeyName, TypeOfResult.KeyValue, eAccessMode.GetProfileString)
        GetOrWriteIniFileString(FileName, ResultDataSection, FolderOfResult.KeyName, FolderOfResult.KeyValue, eAccessMode.GetProfileString)
        GetOrWriteIniFileString(FileName, ResultDataSection, NameOfResultFiles.KeyName, NameOfResultFiles.KeyValue, eAccessMode.GetProfileString)
        GetOrWriteIniFileString(FileName, ResultDataSection, FormatOfResultFilesName.KeyName, FormatOfResultFilesName.KeyValue, eAccessMode.GetProfileString)
    End Sub

    ''' <summary>
    ''' Exposes the private count key. The getter returns the object itself, so changing its
    ''' KeyValue through the getter does not resize RnValues; only assigning a key through the
    ''' setter rebuilds the array.
    ''' </summary>
    Public Property RnCountOfTimes() As CConfigKey
        Get
            Return _RnCountOfTimes
        End Get
        Set(ByVal Value As CConfigKey)
            ' Val turns the incoming text into a number, and the Integer assignment rounds it, so
            ' "4" gives 4 and non-numeric text gives 0.
            Dim iIndex As Integer = -1
            iIndex = Val(Value.KeyValue)
            ' Only a positive count is accepted. Zero or a negative count shows the message and
            ' leaves both the count and RnValues as they were.
            If iIndex > 0 Then
                ' Discards every existing entry: values loaded earlier for Rains1 and later are
                ' lost and replaced by new keys with no value.
                ReDim RnValues(iIndex - 1)

                ' The upper bound is evaluated once before the loop, so reusing iIndex as the
                ' counter still runs count times. For "3" it creates Rains1 to Rains3.
                For iIndex = 1 To iIndex
                    RnValues(iIndex - 1) = New CConfigKey("Rains" & iIndex.ToString)
                Next
            Else
                MessageBox.Show("CountOfRainsTimes值小于0，请保证该值大于或等于0", "错误提示")
                Exit Property
            End If
            ' Only the text is copied into the existing private key, so the caller's CConfigKey
            ' object is not retained.
            _RnCountOfTimes.KeyValue = Value.KeyValue
            ' The key name is reset so that a caller passing a key with another name cannot change
            ' what is written to the file.
            _RnCountOfTimes.KeyName = "CountOfRainTimes"
        End Set
    End Property

    ' *************************
    ' ** 子类或结构 CConfigKey
    ' *************************
    Public Class CConfigKey
        ''' <summary>
        ''' Text exchanged with the INI file. It is passed by reference to the profile helper, so
        ''' reads overwrite it directly.
        ''' </summary>
        Public KeyValue As String
        ''' <summary>
        ''' Key name used inside the section, and it must match the file exactly.
        ''' </summary>
        Public KeyName As String

        ''' <summary>
        ''' Creates a key with no value; until a load or assignment, SaveConfig deletes such a key
        ''' from the file.
        ''' </summary>
        Public Sub New(ByVal Text As String)
            KeyName = Text
        End Sub


        ''' <summary>
        ''' Creates a key with a default value, which LoadConfig overwrites even when the file lacks
        ''' the key.
        ''' </summary>
        Public Sub New(ByVal key As String, ByVal Text As String)
            KeyName = key
            KeyValue = Text
        End Sub

        ''' <summary>
        ''' Leaves both name and value Nothing.
        ''' </summary>
        Public Sub New()

        End Sub
    End Class


End Class
