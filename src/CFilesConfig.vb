' Holds the settings of a model run (input grids, calibration weights, parameters, observed
' discharge, rainfall, model and algorithm choices, result names) as public string fields, and
' stores them in a Windows INI file through the kernel32 profile-string functions. SaveConfig and
' LoadConfig walk the same section and key pairs in the same order, and each step goes through
' GetOrWriteIniFileString, so a file written by one reads back field for field with the other. The
' filename field must be set before either call. The rainfall entries are the only part that
' varies in length: their count, kept as RnCountOfTimes, decides how many Rain_n keys are sized,
' read and written.
Imports ZENTALIX.LMS.CFilesConfig.eAccessMode
Imports System.IO
Imports System.Windows.Forms

Public Class CFilesConfig

    ''' <summary>
    ''' Path of the INI file that every read and write in this class uses; it is passed to the
    ''' profile functions as given, so it must be set before SaveConfig or LoadConfig runs.
    ''' </summary>
    Public filename As String

    ''' <summary>
    ''' All settings are kept as text: they go to and come from the INI file unchanged, and any
    ''' parsing into numbers is left to the code that uses them. While a field is still Nothing,
    ''' SaveConfig passes a null string to WritePrivateProfileString, which removes that key instead
    ''' of writing a value.
    ''' </summary>
    Public WorkSpace As String = Nothing
    Public dataSubbasin As String = Nothing
    Public dataSoilType As String = Nothing
    Public dataLanduse As String = Nothing

#Region "Soil Data Config"
    'Soil Data filename
    Public grdSoil_Zs As String = Nothing
    Public grdSoil_Csat As String = Nothing
    Public grdSoil_Cfc As String = Nothing
    Public grdSoil_Ks As String = Nothing
    Public grdSoil_b As String = Nothing
#End Region

#Region "Land Use file name"
    Public grdLanduse_v As String = Nothing
    Public grdLanduse_Iu As String = Nothing
    Public grdLanduse_LAI As String = Nothing
    Public grdLanduse_Fper As String = Nothing
    Public grdLanduse_n As String = Nothing
#End Region

#Region "Calibrate weight "
    ''' <summary>
    ''' The weights start at 1.0, but LoadConfig overwrites each one with whatever the file holds,
    ''' so a file without a weight key leaves that field empty instead of at 1.0.
    ''' </summary>
    Public Weight_Zs As String = "1.0"
    Public Weight_Csat As String = "1.0"
    Public Weight_Cfc As String = "1.0"
    Public Weight_Ks As String = "1.0"
    Public Weight_b As String = "1.0"

    Public Weight_v As String = "1.0"
    Public Weight_Iu As String = "1.0"
    Public Weight_LAI As String = "1.0"
    Public Weight_Fper As String = "1.0"
    Public Weight_n As String = "1.0"
#End Region

#Region "Parameters"
    ''' <summary>
    ''' As with the weights, this default lasts only until LoadConfig reads the file.
    ''' </summary>
    Public paramSoilWater As String = "30"
    Public paramRiverNet As String = Nothing
    Public paramRiverBottomWidth As String = Nothing
    Public paramRiverBottomSlope As String = Nothing
    Public paramRiverSideSlope As String = Nothing
    Public paramManning As String = Nothing
    Public paramSlope As String = Nothing
    Public paramFlowDirection As String = Nothing
    Public paramCellType As String = Nothing
#End Region

#Region "Observed Discharge"
    Public ObsDischarge As String = Nothing
    Public ObsFormatOfFileName As String = Nothing

#End Region

#Region "Rainfall Data"
    '雨量文件
    Private _RnCountOfTimes As String = "0"
    ''' <summary>
    ''' Get returns the stored text unchanged. Set parses the text with Val, which reads leading
    ''' digits and stops at the first character it cannot use ("12abc" gives 12, "abc" gives 0). It
    ''' then converts the result to Integer with rounding, so "2.5" becomes 2. A positive count
    ''' reallocates RnValues and RnValuesKey to that many slots, which discards any rain entries
    ''' already held.
    ''' </summary>
    Public Property RnCountOfTimes() As String
        Get
            Return _RnCountOfTimes
        End Get
        Set(ByVal value As String)
            Dim CountOfRainsTimes As Integer = CType(Val(value), Integer)
            If CountOfRainsTimes > 0 Then
                'change save file 
                ReDim RnValues(CountOfRainsTimes - 1)
                ReDim RnValuesKey(CountOfRainsTimes - 1)
                For i As Integer = 1 To CountOfRainsTimes
                    RnValuesKey(i - 1) = "Rains" & i.ToString

                Next
            Else
                ' A count of zero or less, including text that Val cannot parse, ends up here: the
                ' user sees a message box, and Exit Property skips the assignment below, so the
                ' previous count and arrays stay as they were.
                MessageBox.Show("CountOfRainsTimes值小于0，请保证该值大于或等于0", "错误提示")
                Exit Property
            End If
            ' The text is stored as given, not the parsed number, so "3.0" is saved to the file as
            ' "3.0"; LoadConfig parses it again with Val.
            _RnCountOfTimes = value
        End Set
    End Property

    Public RnTypeOfInterpolation As String = Nothing
    Public RnNameOfFlood As String = Nothing
    ''' <summary>
    ''' Kept as given and written under the FormatOfRainsFilesName key; nothing in this class
    ''' interprets it.
    ''' </summary>
    Public RnFormatOfFilesName As String = "#0#00#"

    ''' <summary>
    ''' Holds one entry per rainfall time, at indices 0 to count-1, stored in the file under keys
    ''' Rain_1 onward. It must never be longer than RnValuesKey, because SaveConfig indexes both
    ''' arrays with the same counter.
    ''' </summary>
    Public RnValues() As String
#End Region

#Region "Model Setting"
    '1 second, 1 minutes, 5 minutes, 10 minutes, 30 minutes, 1 hour, 3 hours, 6 hours, 12 hours, 1 day
    Public ModelUnit As String = "Minute"
    ''' <summary>
    ''' These model settings are stored as text; ModelUnit and Base_Flow_Unit are only saved
    ''' alongside them, and this class does not apply them.
    ''' </summary>
    Public Time_Delta As String = "60"
    Public Simu_Delta As String = "12"

    Public Base_Flow As String = "5"
    Public Base_Flow_Unit As String = "m^3/s/100km^2"
    Public Accum_Num As String = Nothing

    Public K As String = "0.995"
#End Region

#Region "Choose Algorithm"
    Public AlgoEvpor As String = "1"
    Public AlgoSurFlow As String = "1"
    Public AlgoSloFlow As String = "1"
    Public AlgoGrdFlow As String = "1"
    Public AlgoConFlux As String = "1"
    Public AlgoRivConFlux As String = "1"
#End Region

#Region "Result Data"
    Public SeparatorCharOfResult As String = "|"  '分隔符号
    Public FolderOfResult As String = "Simulation"
    Public simuDischarge As String = Nothing
    Public simuEvap As String = Nothing
    Public simuFlowDepth As String = Nothing
    Public simuInterFlow As String = Nothing
    Public simuInfiltration As String = Nothing
    Public simuLeakage As String = Nothing
    Public simuVelocity As String = Nothing
#End Region


#Region ""
    ''' <summary>
    ''' These section and key names are the literal text in the INI file, and several differ from
    ''' the field they hold (paraRiverNet for paramRiverNet, paraRiverBottomSlop for
    ''' paramRiverBottomSlope). Changing one makes existing files read back as if that key were
    ''' missing.
    ''' </summary>
    Private Const WorkSpaceSection As String = "WorkSpace"
    Private Const WorkSpaceKey As String = "WorkSpacePath"
    Private Const BasinDataSection As String = "BasinData"
    ''' <summary>
    ''' dataSubbasin is stored under BasinData, but dataSoilType and dataLanduse are stored under
    ''' SoilTypeData and LandUseData next to their grids. The section comes from each Save or Load
    ''' call, not from where the key is declared.
    ''' </summary>
    Private Const dataSubbasinKey As String = "dataSubbasin"
    Private Const dataSoilTypeKey As String = "dataSoilType"
    Private Const dataLanduseKey As String = "dataLanduse"
    Private Const RiverNetDataSection As String = "RiverNetData"
    Private Const paramRiverNetKey As String = "paraRiverNet"
    'Section RiverNetData
    'river network parameters
    Private Const paramRiverBottomWidthKey As String = "paraRiverBottomWidth"
    Private Const paramRiverBottomSlopeKey As String = "paraRiverBottomSlop"
    Private Const paramRiverSideSlopeKey As String = "paraRiverSideSlope"
    Private Const SoilTypeDataSection As String = "SoilTypeData"
    Private Const grdSoil_ZsKey As String = "grdSoil_Zs"
    Private Const grdSoil_CsatKey As String = "grdSoil_Csat"
    Private Const grdSoil_CfcKey As String = "grdSoil_Cfc"
    Private Const grdSoil_KsKey As String = "grdSoil_Ks"
    Private Const grdSoil_bKey As String = "grdSoil_b"
    Private Const LandUseDataSection As String = "LandUseData"
    Private Const grdLanduse_vKey As String = "grdLanduse_v"
    Private Const grdLanduse_IuKey As String = "grdLanduse_Iu"
    Private Const grdLanduse_LAIKey As String = "grdLanduse_LAI"
    Private Const grdLanduse_FperKey As String = "grdLanduse_Fper"
    Private Const grdLanduse_nKey As String = "grdLanduse_n"
    Private Const ParametersSection As String = "Parameters"
    Private Const paramSoilWaterKey As String = "paraSoilWater"
    Private Const paramManningKey As String = "paraManning"
    Private Const paramSlopeKey As String = "paraSlope"
    Private Const paramFlowDirectionKey As String = "paraFlowDirection"
    Private Const paramCellTypeKey As String = "paraCellType"
    Private Const WeightSection As String = "CalibrateWeight"
    Private Const Weight_vKey As String = "Weight_v"
    Private Const Weight_IuKey As String = "Weight_Iu"
    Private Const Weight_LAIKey As String = "Weight_LAI"
    Private Const Weight_FperKey As String = "Weight_Fper"
    Private Const Weight_nKey As String = "Weight_n"
    Private Const Weight_ZsKey As String = "Weight_Zs"
    Private Const Weight_CsatKey As String = "Weight_Csat"
    Private Const Weight_CfcKey As String = "Weight_Cfc"
    Private Const Weight_KsKey As String = "Weight_Ks"
    Private Const Weight_bKey As String = "Weight_b"
    Private Const ObserveDischargeDataSection As String = "ObserveDischargeData"
    Private Const ObsDischargeKey As String = "ObserveDischarge"
    Private Const ObsFormatOfFileNameKey As String = "FormatOfDischargeFileName"

    Private Const RainsDataSection As String = "RainsData"
    ''' <summary>
    ''' Not declared Const but used as one: SaveConfig and LoadConfig both pass it as the key for
    ''' the rainfall count.
    ''' </summary>
    Private _RnCountOfTimesKey As String = "CountOfRainTimes"
    Private Const RnTypeOfInterpolationKey As String = "TypeOfInterpolation"
    Private Const RnNameOfFloodKey As String = "NameOfFlood"
    Private Const RnFormatOfFilesNameKey As String = "FormatOfRainsFilesName"
    ''' <summary>
    ''' Holds the keys of the Rain_n entries and is sized together with RnValues. SaveConfig and
    ''' LoadConfig refill it before each use, so what it holds between calls has no effect on the
    ''' file.
    ''' </summary>
    Private RnValuesKey() As String
    Private Const ModelSettingSection As String = "ModelSetting"
    'model
    Private Const ModelUnitKey As String = "ModelUnit"
    Private Const Time_DeltaKey As String = "Time_Delta"
    Private Const Simu_DeltaKey As String = "Simu_Delta"
    Private Const Base_FlowKey As String = "Base_Flow"
    Private Const Base_Flow_UnitKey As String = "Base_Flow_Unit"
    Private Const Accum_NumKey As String = "Accum_Num"

    Private Const KKey As String = "K"
    Private Const AlgoEvporKey As String = "AlgoEvpor"
    Private Const AlgoSurFlowKey As String = "AlgoSurFlow"
    Private Const AlgoSloFlowKey As String = "AlgoSloFlow"
    Private Const AlgoGrdFlowKey As String = "AlgoGrdFlow"
    Private Const AlgoConFluxKey As String = "AlgoConFlux"
    Private Const AlgoRivConFluxKey As String = "AlgoRivConFlux"
    Private Const ResultDataSection As String = "ResultData"
    Private Const FolderOfResultKey As String = "FolderOfResult"

    Private Const simuDischargeKey As String = "simuDischarge"
    Private Const simuEvapKey As String = "simuEvap"
    Private Const simuFlowDepthKey As String = "simuFlowDepth"
    Private Const simuInterFlowKey As String = "simuInterFlow"
    Private Const simuInfiltrationKey As String = "simuInfiltration"
    Private Const simuLeakageKey As String = "simuLeakage"
    Private Const simuVelocityKey As String = "simuVelocity"


    ''' <summary>
    ''' ANSI forms of the Windows profile-string functions. The reader copies at most nSize
    ''' characters, including a closing null, into the caller's buffer and returns the number it
    ''' copied; the writer returns nonzero on success.
    ''' </summary>
    Private Declare Function GetPrivateProfileString Lib "kernel32" Alias "GetPrivateProfileStringA" (ByVal lpApplicationName As String, ByVal lpKeyName As String, ByVal lpDefault As String, ByVal lpReturnedString As String, ByVal nSize As Integer, ByVal lpFileName As String) As Integer
    Private Declare Function WritePrivateProfileString Lib "kernel32" Alias "WritePrivateProfileStringA" (ByVal lpApplicationName As String, ByVal lpKeyName As String, ByVal lpString As String, ByVal lpFileName As String) As Integer

    ''' <summary>
    ''' Selects whether GetOrWriteIniFileString reads into its ByRef Value argument or writes from
    ''' it.
    ''' </summary>
    Public Enum eAccessMode
        GetProfileString
        WriteProfileString
    End Enum

    ''' <summary>
    ''' Reads or writes one key and returns whether it succeeded. For a read, LSet pads the Nothing
    ''' string to a 256-space buffer, the API is told the buffer holds 255, and Value becomes the
    ''' text before the first null, so a stored value keeps at most 254 characters. When the
    ''' section, key or file is missing, the read copies nothing and returns False, yet Value is
    ''' still overwritten with empty text. Exceptions are caught and turned into False; no caller
    ''' checks the result, so failures pass silently.
    ''' </summary>
    Private Function GetOrWriteIniFileString(ByVal IniFilename As String, ByVal Session As String, ByVal KeyName As String, ByRef Value As String, Optional ByVal HdlType As CFilesConfig.eAccessMode = eAccessMode.GetProfileString) As Boolean
        Try
            Dim rtnString As String = Nothing
            Dim v As String = Value
            rtnString = LSet(rtnString, 256)
            Dim ret As Long
            Select Case HdlType
                Case eAccessMode.GetProfileString
                    ret = GetPrivateProfileString(Session, KeyName, "", rtnString, 255, IniFilename)
                    ' Example: a stored value 60 fills the buffer with 6, 0 and a null; InStr
                    ' finds the null at position 3, and Left keeps the first 2 characters, giving
                    ' "60".
                    Value = Left(rtnString, InStr(rtnString, vbNullChar) - 1)
                Case eAccessMode.WriteProfileString
                    ret = WritePrivateProfileString(Session, KeyName, v, IniFilename)
            End Select
            ' For a read, ret is the number of characters copied; for a write, it is nonzero on
            ' success. A key that exists but holds no value therefore also returns False.
            If ret > 0 Then
                GetOrWriteIniFileString = True
            Else
                Return False
            End If
        Catch ex As Exception
            Return False
        End Try
    End Function
    ''' <summary>
    ''' Writes every field to the file, section by section, in the same order LoadConfig reads them.
    ''' Each key is a separate write call, so a failure partway through leaves the earlier keys
    ''' written and the later ones as they were.
    ''' </summary>
    Public Sub SaveConfig()

        GetOrWriteIniFileString(filename, WorkSpaceSection, WorkSpaceKey, WorkSpace, eAccessMode.WriteProfileString)
        GetOrWriteIniFileString(filename, BasinDataSection, dataSubbasinKey, dataSubbasin, eAccessMode.WriteProfileString)

        GetOrWriteIniFileString(filename, RiverNetDataSection, paramRiverNetKey, paramRiverNet, eAccessMode.WriteProfileString)
        GetOrWriteIniFileString(filename, RiverNetDataSection, paramRiverBottomWidthKey, paramRiverBottomWidth, eAccessMode.WriteProfileString)
        GetOrWriteIniFileString(filename, RiverNetDataSection, paramRiverBottomSlopeKey, paramRiverBottomSlope, eAccessMode.WriteProfileString)
        GetOrWriteIniFileString(filename, RiverNetDataSection, paramRiverSideSlopeKey, paramRiverSideSlope, eAccessMode.WriteProfileString)

        GetOrWriteIniFileString(filename, SoilTypeDataSection, dataSoilTypeKey, dataSoilType, eAccessMode.WriteProfileString)
        GetOrWriteIniFileString(filename, SoilTypeDataSection, grdSoil_ZsKey, grdSoil_Zs, eAccessMode.WriteProfileString)
        GetOrWriteIniFileString(filename, SoilTypeDataSection, grdSoil_CsatKey, grdSoil_Csat, eAccessMode.WriteProfileString)
        GetOrWriteIniFileString(filename, SoilTypeDataSection, grdSoil_CfcKey, grdSoil_Cfc, eAccessMode.WriteProfileString)
        GetOrWriteIniFileString(filename, SoilTypeDataSection, grdSoil_KsKey, grdSoil_Ks, eAccessMode.WriteProfileString)
        GetOrWriteIniFileString(filename, SoilTypeDataSection, grdSoil_bKey, grdSoil_b, eAccessMode.WriteProfileString)

        GetOrWriteIniFileString(filename, LandUseDataSection, dataLanduseKey, dataLanduse, eAccessMode.WriteProfileString)
        GetOrWriteIniFileString(filename, LandUseDataSection, grdLanduse_vKey, grdLanduse_v, eAccessMode.WriteProfileString)
        GetOrWriteIniFileString(filename, LandUseDataSection, grdLanduse_IuKey, grdLanduse_Iu, eAccessMode.WriteProfileString)
        GetOrWriteIniFileString(filename, LandUseDataSection, grdLanduse_LAIKey, grdLanduse_LAI, eAccessMode.WriteProfileString)
        GetOrWriteIniFileString(filename, LandUseDataSection, grdLanduse_FperKey, grdLanduse_Fper, eAccessMode.WriteProfileString)
        GetOrWriteIniFileString(filename, LandUseDataSection, grdLanduse_nKey, grdLanduse_n, eAccessMode.WriteProfileString)

        GetOrWriteIniFileString(filename, WeightSection, Weight_ZsKey, Weight_Zs, eAccessMode.WriteProfileString)
        GetOrWriteIniFileString(filename, WeightSection, Weight_CsatKey, Weight_Csat, eAccessMode.WriteProfileString)
        GetOrWriteIniFileString(filename, WeightSection, Weight_CfcKey, Weight_Cfc, eAccessMode.WriteProfileString)
        GetOrWriteIniFileString(filename, WeightSection, Weight_KsKey, Weight_Ks, eAccessMode.WriteProfileString)
        GetOrWriteIniFileString(filename, WeightSection, Weight_bKey, Weight_b, eAccessMode.WriteProfileString)

        GetOrWriteIniFileString(filename, WeightSection, Weight_vKey, Weight_v, eAccessMode.WriteProfileString)
        GetOrWriteIniFileString(filename, WeightSection, Weight_IuKey, Weight_Iu, eAccessMode.WriteProfileString)
        GetOrWriteIniFileString(filename, WeightSection, Weight_LAIKey, Weight_LAI, eAccessMode.WriteProfileString)
        GetOrWriteIniFileString(filename, WeightSection, Weight_FperKey, Weight_Fper, eAccessMode.WriteProfileString)
        GetOrWriteIniFileString(filename, WeightSection, Weight_nKey, Weight_n, eAccessMode.WriteProfileString)

        GetOrWriteIniFileString(filename, ParametersSection, paramSoilWaterKey, paramSoilWater, eAccessMode.WriteProfileString)
        GetOrWriteIniFileString(filename, ParametersSection, paramManningKey, paramManning, eAccessMode.WriteProfileString)
        GetOrWriteIniFileString(filename, ParametersSection, paramSlopeKey, paramSlope, eAccessMode.WriteProfileString)
        GetOrWriteIniFileString(filename, ParametersSection, paramFlowDirectionKey, paramFlowDirection, eAccessMode.WriteProfileString)
        GetOrWriteIniFileString(filename, ParametersSection, paramCellTypeKey, paramCellType, eAccessMode.WriteProfileString)

        GetOrWriteIniFileString(filename, ObserveDischargeDataSection, ObsDischargeKey, ObsDischarge, eAccessMode.WriteProfileString)
        GetOrWriteIniFileString(filename, ObserveDischargeDataSection, ObsFormatOfFileNameKey, ObsFormatOfFileName, eAccessMode.WriteProfileString)


        ' The count is saved from the backing field as text, whatever the length of RnValues.
        ' LoadConfig sizes the rain arrays from this value, so the two must agree for every rain
        ' entry to be read back.
        GetOrWriteIniFileString(filename, RainsDataSection, _RnCountOfTimesKey, _RnCountOfTimes, eAccessMode.WriteProfileString)
        GetOrWriteIniFileString(filename, RainsDataSection, RnTypeOfInterpolationKey, RnTypeOfInterpolation, eAccessMode.WriteProfileString)
        GetOrWriteIniFileString(filename, RainsDataSection, RnNameOfFloodKey, RnNameOfFlood, eAccessMode.WriteProfileString)
        GetOrWriteIniFileString(filename, RainsDataSection, RnFormatOfFilesNameKey, RnFormatOfFilesName, eAccessMode.WriteProfileString)
        ' RnValues stays Nothing until RnCountOfTimes is set or LoadConfig runs: then there is no
        ' rain entry to write, and the sections below are still written.
        If RnValues IsNot Nothing Then
            For i As Integer = 0 To UBound(RnValues)
                ' The keys are rebuilt here as Rain_1, Rain_2 and so on, so they match the names
                ' LoadConfig reads, whatever the setter put in the array.
                RnValuesKey(i) = "Rain_" & (i + 1).ToString
                GetOrWriteIniFileString(filename, RainsDataSection, RnValuesKey(i), RnValues(i), eAccessMode.WriteProfileString)
            Next
        End If

        ' The algorithm choices are stored in the ModelSetting section together with the time
        ' settings, not in a section of their own.
        GetOrWriteIniFileString(filename, ModelSettingSection, ModelUnitKey, ModelUnit, eAccessMode.WriteProfileString)
        GetOrWriteIniFileString(filename, ModelSettingSection, Time_DeltaKey, Time_Delta, eAccessMode.WriteProfileString)
        GetOrWriteIniFileString(filename, ModelSettingSection, Simu_DeltaKey, Simu_Delta, eAccessMode.WriteProfileString)
        GetOrWriteIniFileString(filename, ModelSettingSection, Base_FlowKey, Base_Flow, eAccessMode.WriteProfileString)
        GetOrWriteIniFileString(filename, ModelSettingSection, Base_Flow_UnitKey, Base_Flow_Unit, eAccessMode.WriteProfileString)
        GetOrWriteIniFileString(filename, ModelSettingSection, Accum_NumKey, Accum_Num, eAccessMode.WriteProfileString)
        GetOrWriteIniFileString(filename, ModelSettingSection, AlgoEvporKey, AlgoEvpor, eAccessMode.WriteProfileString)
        GetOrWriteIniFileString(filename, ModelSettingSection, AlgoSurFlowKey, AlgoSurFlow, eAccessMode.WriteProfileString)
        GetOrWriteIniFileString(filename, ModelSettingSection, AlgoSloFlowKey, AlgoSloFlow, eAccessMode.WriteProfileString)
        GetOrWriteIniFileString(filename, ModelSettingSection, AlgoGrdFlowKey, AlgoGrdFlow, eAccessMode.WriteProfileString)
        GetOrWriteIniFileString(filename, ModelSettingSection, AlgoConFluxKey, AlgoConFlux, eAccessMode.WriteProfileString)
        GetOrWriteIniFileString(filename, ModelSettingSection, AlgoRivConFluxKey, AlgoRivConFlux, eAccessMode.WriteProfileString)

        GetOrWriteIniFileString(filename, ResultDataSection, simuDischargeKey, simuDischarge, eAccessMode.WriteProfileString)
        GetOrWriteIniFileString(filename, ResultDataSection, simuEvapKey, simuEvap, eAccessMode.WriteProfileString)
        GetOrWriteIniFileString(filename, ResultDataSection, simuFlowDepthKey, simuFlowDepth, eAccessMode.WriteProfileString)
        GetOrWriteIniFileString(filename, ResultDataSection, simuInterFlowKey, simuInterFlow, eAccessMode.WriteProfileString)
        GetOrWriteIniFileString(filename, ResultDataSection, simuInfiltrationKey, simuInfiltration, eAccessMode.WriteProfileString)
        GetOrWriteIniFileString(filename, ResultDataSection, simuLeakageKey, simuLeakage, eAccessMode.WriteProfileString)
        GetOrWriteIniFileString(filename, ResultDataSection, simuVelocityKey, simuVelocity, eAccessMode.WriteProfileString)
        GetOrWriteIniFileString(filename, ResultDataSection, FolderOfResultKey, FolderOfResult, eAccessMode.WriteProfileString)
    End Sub

    ''' <summary>
    ''' Reads every field back from the file in the order SaveConfig writes them, and overwrites
    ''' each field whether or not its key is present. The rainfall count is read straight into the
    ''' backing field, so the property setter's check and message box do not run; the rain arrays
    ''' are sized here instead.
    ''' </summary>
    Public Sub LoadConfig()

        GetOrWriteIniFileString(filename, WorkSpaceSection, WorkSpaceKey, WorkSpace, eAccessMode.GetProfileString)
        GetOrWriteIniFileString(filename, BasinDataSection, dataSubbasinKey, dataSubbasin, eAccessMode.GetProfileString)

        GetOrWriteIniFileString(filename, RiverNetDataSection, paramRiverNetKey, paramRiverNet, eAccessMode.GetProfileString)
        GetOrWriteIniFileString(filename, RiverNetDataSection, paramRiverBottomWidthKey, paramRiverBottomWidth, eAccessMode.GetProfileString)
        GetOrWriteIniFileString(filename, RiverNetDataSection, paramRiverBottomSlopeKey, paramRiverBottomSlope, eAccessMode.GetProfileString)
        GetOrWriteIniFileString(filename, RiverNetDataSection, paramRiverSideSlopeKey, paramRiverSideSlope, eAccessMode.GetProfileString)

        GetOrWriteIniFileString(filename, SoilTypeDataSection, dataSoilTypeKey, dataSoilType, eAccessMode.GetProfileString)
        GetOrWriteIniFileString(filename, SoilTypeDataSection, grdSoil_ZsKey, grdSoil_Zs, eAccessMode.GetProfileString)
        GetOrWriteIniFileString(filename, SoilTypeDataSection, grdSoil_CsatKey, grdSoil_Csat, eAccessMode.GetProfileString)
        GetOrWriteIniFileString(filename, SoilTypeDataSection, grdSoil_CfcKey, grdSoil_Cfc, eAccessMode.GetProfileString)
        GetOrWriteIniFileString(filename, SoilTypeDataSection, grdSoil_KsKey, grdSoil_Ks, eAccessMode.GetProfileString)
        GetOrWriteIniFileString(filename, SoilTypeDataSection, grdSoil_bKey, grdSoil_b, eAccessMode.GetProfileString)

        GetOrWriteIniFileString(filename, LandUseDataSection, dataLanduseKey, dataLanduse, eAccessMode.GetProfileString)
        GetOrWriteIniFileString(filename, LandUseDataSection, grdLanduse_vKey, grdLanduse_v, eAccessMode.GetProfileString)
        GetOrWriteIniFileString(filename, LandUseDataSection, grdLanduse_IuKey, grdLanduse_Iu, eAccessMode.GetProfileString)
        GetOrWriteIniFileString(filename, LandUseDataSection, grdLanduse_LAIKey, grdLanduse_LAI, eAccessMode.GetProfileString)
        GetOrWriteIniFileString(filename, LandUseDataSection, grdLanduse_FperKey, grdLanduse_Fper, eAccessMode.GetProfileString)
        GetOrWriteIniFileString(filename, LandUseDataSection, grdLanduse_nKey, grdLanduse_n, eAccessMode.GetProfileString)

        GetOrWriteIniFileString(filename, WeightSection, Weight_ZsKey, Weight_Zs, eAccessMode.GetProfileString)
        GetOrWriteIniFileString(filename, WeightSection, Weight_CsatKey, Weight_Csat, eAccessMode.GetProfileString)
        GetOrWriteIniFileString(filename, WeightSection, Weight_CfcKey, Weight_Cfc, eAccessMode.GetProfileString)
        GetOrWriteIniFileString(filename, WeightSection, Weight_KsKey, Weight_Ks, eAccessMode.GetProfileString)
        GetOrWriteIniFileString(filename, WeightSection, Weight_bKey, Weight_b, eAccessMode.GetProfileString)

        GetOrWriteIniFileString(filename, WeightSection, Weight_vKey, Weight_v, eAccessMode.GetProfileString)
        GetOrWriteIniFileString(filename, WeightSection, Weight_IuKey, Weight_Iu, eAccessMode.GetProfileString)
        GetOrWriteIniFileString(filename, WeightSection, Weight_LAIKey, Weight_LAI, eAccessMode.GetProfileString)
        GetOrWriteIniFileString(filename, WeightSection, Weight_FperKey, Weight_Fper, eAccessMode.GetProfileString)
        GetOrWriteIniFileString(filename, WeightSection, Weight_nKey, Weight_n, eAccessMode.GetProfileString)

        GetOrWriteIniFileString(filename, ParametersSection, paramSoilWaterKey, paramSoilWater, eAccessMode.GetProfileString)
        GetOrWriteIniFileString(filename, ParametersSection, paramManningKey, paramManning, eAccessMode.GetProfileString)
        GetOrWriteIniFileString(filename, ParametersSection, paramSlopeKey, paramSlope, eAccessMode.GetProfileString)
        GetOrWriteIniFileString(filename, ParametersSection, paramFlowDirectionKey, paramFlowDirection, eAccessMode.GetProfileString)
        GetOrWriteIniFileString(filename, ParametersSection, paramCellTypeKey, paramCellType, eAccessMode.GetProfileString)

        GetOrWriteIniFileString(filename, ObserveDischargeDataSection, ObsDischargeKey, ObsDischarge, eAccessMode.GetProfileString)
        GetOrWriteIniFileString(filename, ObserveDischargeDataSection, ObsFormatOfFileNameKey, ObsFormatOfFileName, eAccessMode.GetProfileString)

        GetOrWriteIniFileString(filename, RainsDataSection, _RnCountOfTimesKey, _RnCountOfTimes, eAccessMode.GetProfileString)
        GetOrWriteIniFileString(filename, RainsDataSection, RnTypeOfInterpolationKey, RnTypeOfInterpolation, eAccessMode.GetProfileString)
        GetOrWriteIniFileString(filename, RainsDataSection, RnNameOfFloodKey, RnNameOfFlood, eAccessMode.GetProfileString)
        GetOrWriteIniFileString(filename, RainsDataSection, RnFormatOfFilesNameKey, RnFormatOfFilesName, eAccessMode.GetProfileString)
        ' The upper bound is the count minus one: "3" gives 2, which means three slots for Rain_1
        ' to Rain_3. A missing or unparseable count gives 0 and a bound of -1, which ReDim turns
        ' into empty arrays; the loop then does nothing, and SaveConfig later writes no rain keys.
        Dim numOfRains As Integer = CInt(Val(_RnCountOfTimes) - 1)
        ReDim RnValues(numOfRains)
        ReDim RnValuesKey(numOfRains)
        For i As Integer = 0 To numOfRains
            RnValuesKey(i) = "Rain_" & (i + 1).ToString
            ' Each entry is read under the same Rain_n key that SaveConfig writes; when that key
            ' is missing, the slot is left empty rather than Nothing.
            GetOrWriteIniFileString(filename, RainsDataSection, RnValuesKey(i), RnValues(i), eAccessMode.GetProfileString)
        Next

        GetOrWriteIniFileString(filename, ModelSettingSection, ModelUnitKey, ModelUnit, eAccessMode.GetProfileString)
        GetOrWriteIniFileString(filename, ModelSettingSection, Time_DeltaKey, Time_Delta, eAccessMode.GetProfileString)
        GetOrWriteIniFileString(filename, ModelSettingSection, Simu_DeltaKey, Simu_Delta, eAccessMode.GetProfileString)
        GetOrWriteIniFileString(filename, ModelSettingSection, Base_FlowKey, Base_Flow, eAccessMode.GetProfileString)
        GetOrWriteIniFileString(filename, ModelSettingSection, Base_Flow_UnitKey, Base_Flow_Unit, eAccessMode.GetProfileString)
        GetOrWriteIniFileString(filename, ModelSettingSection, Accum_NumKey, Accum_Num, eAccessMode.GetProfileString)
        GetOrWriteIniFileString(filename, ModelSettingSection, AlgoEvporKey, AlgoEvpor, eAccessMode.GetProfileString)
        GetOrWriteIniFileString(filename, ModelSettingSection, AlgoSurFlowKey, AlgoSurFlow, eAccessMode.GetProfileString)
        GetOrWriteIniFileString(filename, ModelSettingSection, AlgoSloFlowKey, AlgoSloFlow, eAccessMode.GetProfileString)
        GetOrWriteIniFileString(filename, ModelSettingSection, AlgoGrdFlowKey, AlgoGrdFlow, eAccessMode.GetProfileString)
        GetOrWriteIniFileString(filename, ModelSettingSection, AlgoConFluxKey, AlgoConFlux, eAccessMode.GetProfileString)
        GetOrWriteIniFileString(filename, ModelSettingSection, AlgoRivConFluxKey, AlgoRivConFlux, eAccessMode.GetProfileString)

        ' The result names and the result folder come last. FolderOfResult is overwritten like
        ' every other field, so its default of Simulation lasts only if the file holds that key.
        GetOrWriteIniFileString(filename, ResultDataSection, simuDischargeKey, simuDischarge, eAccessMode.GetProfileString)
        GetOrWriteIniFileString(filename, ResultDataSection, simuEvapKey, simuEvap, eAccessMode.GetProfileString)
        GetOrWriteIniFileString(filename, ResultDataSection, simuFlowDepthKey, simuFlowDepth, eAccessMode.GetProfileString)
        GetOrWriteIniFileString(filename, ResultDataSection, simuInterFlowKey, simuInterFlow, eAccessMode.GetProfileString)
        GetOrWriteIniFileString(filename, ResultDataSection, simuInfiltrationKey, simuInfiltration, eAccessMode.GetProfileString)
        GetOrWriteIniFileString(filename, ResultDataSection, simuLeakageKey, simuLeakage, eAccessMode.GetProfileString)
        GetOrWriteIniFileString(filename, ResultDataSection, simuVelocityKey, simuVelocity, eAccessMode.GetProfileString)
        GetOrWriteIniFileString(filename, ResultDataSection, FolderOfResultKey, FolderOfResult, eAccessMode.GetProfileString)

    End Sub

#End Region
End Class
