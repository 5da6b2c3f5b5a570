' Gathers the helpers of a rainfall-runoff workspace whose state lives in shared module fields
' such as Gridinfo, colRaster, Flood, RainGauge and the workspace folder strings. ASCII grids pass
' through ImportHeadInfo and ImportCRaster into colRaster, and are copied to the Data or Parameter
' path that GetRasterPath also yields. SaveSystemLog writes that state to an INI file through
' kernel32 profile calls; LoadSystemLog clears it and refills it section by section on a
' BackgroundWorker, reporting progress. The interpolation routines need Gridinfo set and a DEM
' raster in colRaster first, while the fit statistics, colour ramps and config check stand alone.
Imports System.IO
Imports System.Drawing.Drawing2D
Imports System.Runtime.InteropServices


Module modMethod

    ''' <summary>
    ''' Modes for ImportCRaster: read into colRaster only, read and copy into the workspace, or copy
    ''' only.
    ''' </summary>
    Public Enum eImportRaster
        eImportNotCopy = 0
        eImportAndCopy = 1
        eCopyNotImport = 2
    End Enum

    ''' <summary>
    ''' Win32 working-set call; passing -1 for both sizes asks Windows to remove as many pages as it
    ''' can from the process working set.
    ''' </summary>
    Private Declare Auto Function SetProcessWorkingSetSize Lib "kernel32.dll" (ByVal procHandle As IntPtr, ByVal min As Integer, ByVal max As Integer) As Boolean

    ''' <summary>
    ''' Trims the current process's working set; trimmed pages are brought back on demand, so the
    ''' effect on memory use is temporary. Any exception is shown in a message box and not rethrown.
    ''' </summary>
    Public Sub MemReduce()

        Try
            Dim thisProc As Process = Process.GetCurrentProcess
            SetProcessWorkingSetSize(thisProc.Handle, -1, -1)
        Catch ex As Exception
            MsgBox(ex.ToString)
        End Try

    End Sub

    Public Function GetEmbeddedResource(ByVal strname As String) As System.IO.Stream
        ' Manifest resource names carry the assembly name and a dot as prefix, so strname is the
        ' rest of the name; GetManifestResourceStream gives Nothing when no resource matches.
        Return System.Reflection.Assembly.GetExecutingAssembly().GetManifestResourceStream(My.Application.Info.AssemblyName & "." & strname)
    End Function

    ''' <summary>
    ''' Type 0 strips both the folder and the extension; any other Type strips only the folder. For
    ''' "C:\w\b.asc", sIdx is 4 and eIdx is 6, so Type 0 gives Substring(5, 1) = "b" and Type 1
    ''' gives "b.asc".
    ''' </summary>
    Public Function GetFileName(ByVal strFileName As String, Optional ByVal Type As Integer = 0) As String
        Dim sIdx As Integer
        Dim eIdx As Integer
        Try
            ' VB string comparison treats Nothing as "", so both Nothing and an empty name skip
            ' the parsing and come back as given.
            If strFileName <> vbNullString Then

                sIdx = strFileName.LastIndexOf("\")
                eIdx = strFileName.LastIndexOf(".")
                ' When there is no backslash but there is a dot (sIdx -1, eIdx 0 or more), neither
                ' branch matches and the name returns whole.
                If sIdx >= 0 And eIdx > sIdx Then
                    If Type = 0 Then
                        Return strFileName.Substring(sIdx + 1, eIdx - sIdx - 1)
                    Else
                        Return strFileName.Substring(sIdx + 1)
                    End If
                ElseIf eIdx <= sIdx Then
                    Return strFileName.Substring(sIdx + 1)
                Else
                    Return strFileName
                End If
            Else
                Return strFileName
            End If

        Catch ex As Exception
            MessageBox.Show(ex.Source & ":" + vbCrLf + ex.Message, "获取文件名错误")
        End Try
        Return strFileName
    End Function

    ''' <summary>
    ''' Chooses between reading and writing in GetOrWriteIniFileString.
    ''' </summary>
    Enum eAccessMode
        GetProfileString
        WriteProfileString
    End Enum

    ''' <summary>
    ''' Reads the six header lines of an ASCII grid in their fixed order: ncols, nrows, xllcorner,
    ''' yllcorner, cellsize, NODATA_value. Each line is split by ReplaceBlank and its second token
    ''' is taken as the value, so "ncols   120" gives 120. InfoGot becomes True only after all six
    ''' lines have been read. A missing file, a short file or a value that will not convert ends in
    ''' the catch, which leaves InfoGot False.
    ''' </summary>
    Public Function ImportHeadInfo(ByVal strFileName As String) As grdheader

        ImportHeadInfo = New grdheader
        ImportHeadInfo.InfoGot = False
        Try

            ' A missing file only shows the message here; the StreamReader constructor then
            ' throws, and the catch returns the header with InfoGot False.
            If Not File.Exists(strFileName) Then
                MsgBox(strFileName + vbCrLf + "不存在，数据取失败。")
            End If
            Application.DoEvents()
            Using sr As New StreamReader(strFileName)

                Dim charSplit As String() = Nothing
                Application.DoEvents()

                ' At end of file ReadLine gives Nothing, ReplaceBlank sets charSplit to Nothing,
                ' and indexing it throws into the catch.
                ReplaceBlank(sr.ReadLine(), charSplit)
                ImportHeadInfo.ncols = CDbl(charSplit(1))
                ReplaceBlank(sr.ReadLine(), charSplit)
                ImportHeadInfo.nrows = CDbl(charSplit(1))
                ReplaceBlank(sr.ReadLine(), charSplit)
                ImportHeadInfo.xllcorner = charSplit(1)
                ReplaceBlank(sr.ReadLine(), charSplit)
                ImportHeadInfo.yllcorner = charSplit(1)
                ReplaceBlank(sr.ReadLine(), charSplit)
                ImportHeadInfo.cellsize = charSplit(1)
                ReplaceBlank(sr.ReadLine(), charSplit)
                ImportHeadInfo.NODATA_value = charSplit(1)
                ImportHeadInfo.InfoGot = True


                sr.Close()
                sr.Dispose()

            End Using


        Catch ex As Exception
            ImportHeadInfo.InfoGot = False
        End Try

        Return ImportHeadInfo

    End Function

    ''' <summary>
    ''' Reads the grid into colRaster under Key (eImportNotCopy, eImportAndCopy) and copies it to the
    ''' workspace name of Key (eImportAndCopy, eCopyNotImport). The first grid read while
    ''' Gridinfo.InfoGot is False sets Gridinfo. Returns 1 when colRaster holds Key, else 0.
    ''' </summary>
    Public Function ImportCRaster(ByVal strFileName As String, ByVal Key As String, ByVal Mode As eImportRaster, ByVal CnName As String) As Integer
        ' The header is read first, both to reject an unreadable grid before anything changes and
        ' to seed Gridinfo.
        Dim header As grdheader = ImportHeadInfo(strFileName)
        If Not header.InfoGot Then Return 0
        If Mode <> eImportRaster.eCopyNotImport Then
            Dim nowRaster As New CRaster
            nowRaster.Import(strFileName)
            nowRaster.Key = Key
            nowRaster.CRasterName = CnName
            If Not Gridinfo.InfoGot Then Gridinfo = header
            ' Removing any raster already stored under Key keeps a single raster per key in
            ' colRaster, with the newest import replacing the old one.
            If colRaster.Item(Key) IsNot Nothing Then colRaster.Remove(Key)
            colRaster.Add(nowRaster)
        End If
        If Mode <> eImportRaster.eImportNotCopy Then
            ' A grid already at its workspace name (land use and soil type in Data) is not copied
            ' onto itself, since CopyASCFile deletes the target first.
            Dim strTarget As String = GetRasterPath(Key)
            ' Both paths are made absolute and use one separator, and the compare ignores case, so
            ' "C:\W\Data\dataDEM.asc" and "c:/w/data/datadem.asc" count as the same file.
            If String.Compare(Path.GetFullPath(strFileName).Replace("\", "/"), Path.GetFullPath(strTarget).Replace("\", "/"), True) <> 0 Then
                CopyASCFile(strFileName, Key)
            End If
        End If
        ' IIf yields an Object that is converted to Integer. In eCopyNotImport mode the result
        ' only reflects whether an earlier import already left Key in colRaster.
        Return IIf(colRaster.Item(Key) Is Nothing, 0, 1)
    End Function

    ''' <summary>
    ''' Builds the workspace target for the seven keys listed, matched without regard to case, and
    ''' records it in the matching bfBasinFiles field. DEM, Landuse and Soiltype go to strDataFol
    ''' with the prefix "data"; the others go to strParamFol with the prefix "para". The key keeps
    ''' its own casing in the file name, so Key "Slope" gives strParamFol + "\paraSlope.asc".
    ''' </summary>
    Private Sub CopyASCFile(ByVal strfilename As String, ByVal key As String)
        Dim strCopyTo As String = Nothing
        Select Case UCase(key)
            Case UCase("DEM")

                strCopyTo = strDataFol + "\data" + key + ".asc"
                bfBasinFiles.ascDemFile = strCopyTo
            Case UCase("Landuse")

                strCopyTo = strDataFol + "\data" + key + ".asc"
                bfBasinFiles.ascLanduseFile = strCopyTo
            Case UCase("Soiltype")

                strCopyTo = strDataFol + "\data" + key + ".asc"
                bfBasinFiles.ascSoiltypeFile = strCopyTo
            Case UCase("FlowDirection")

                strCopyTo = strParamFol + "\para" + key + ".asc"
                bfBasinFiles.ascFlowDirectFile = strCopyTo
            Case UCase("FlowAccumulation")

                strCopyTo = strParamFol + "\para" + key + ".asc"
                bfBasinFiles.ascFlowAccumFile = strCopyTo
            Case UCase("Slope")

                strCopyTo = strParamFol + "\para" + key + ".asc"
                bfBasinFiles.ascSlopeFile = strCopyTo

            Case UCase("RiverCell")

                strCopyTo = strParamFol + "\para" + key + ".asc"
                bfBasinFiles.ascRivnetFile = strCopyTo

        End Select

        ' File.Copy without an overwrite flag throws when the target exists, so an older copy is
        ' deleted first.
        If File.Exists(strCopyTo) Then
            File.Delete(strCopyTo)
        End If
        File.Copy(strfilename, strCopyTo)
    End Sub

    ''' <summary>
    ''' Splits a line on any run of blanks. NUL, tab and CRLF become spaces, runs of spaces shrink
    ''' to one, and the single spaces become "|" for Split. For "ncols" + tab + "  120" the line
    ''' becomes "ncols   120", then "ncols 120", then "ncols|120", giving {"ncols", "120"}. A
    ''' leading or trailing blank gives an empty first or last token, and a "|" already in the line
    ''' also splits.
    ''' </summary>
    Public Sub ReplaceBlank(ByVal strIn As String, ByRef strOut As String())
        Try

            strIn = strIn.Replace(vbNullChar, " ")
            strIn = strIn.Replace(vbTab, " ")
            strIn = strIn.Replace(vbCrLf, " ")
            ' One Replace pass only halves each run (four spaces become two), so it repeats while
            ' a double space remains after position 0.
            While strIn.LastIndexOf(Space(2)) > 0
                strIn = strIn.Replace(Space(2), Space(1))
            End While
            strIn = strIn.Replace(Space(1), "|")
            strOut = strIn.Split("|")

        Catch ex As Exception
            ' No line (Nothing) leaves no tokens, so no earlier line's tokens are read again.
            strOut = Nothing
            MessageBox.Show("Exception Source:" + ex.Source + vbCrLf + "Exception Message:" + ex.Message + vbCrLf, "错误消息")
        End Try
    End Sub

    'Pupose:Import Flood / fileName:import flood's path / FloodID: set ID for new flood / hisFlood:the flood data / ReadType:flag of readtype / Return Value: the header is VBCRLF,then reading, and chevk Now
    Public Function ImportFlood(ByVal fileName As String, ByVal FloodID As Integer, ByRef hisFlood As stHistoryFlood, Optional ByVal ReadType As Integer = 0) As Integer


        Dim Now As String = Nothing
        Dim nowCount As Integer = 0
        Dim RainStartCol As Integer = 0
        Dim charSplit(0) As String
        Dim colCount As Integer
        Try
            Using sr As New StreamReader(fileName)
                Now = sr.ReadLine()

                ReplaceBlank(Now, charSplit)
                ' UBound is the last index, so colCount 4 means five tokens.
                colCount = UBound(charSplit)
                If colCount < 4 Then
                    MessageBox.Show("文件头格式错误", "请重新设置")
                    Return -1
                Else
                    hisFlood = New stHistoryFlood
                    hisFlood.FloodStartTime = charSplit(0)
                    hisFlood.FloodEndTime = charSplit(1)
                    hisFlood.FloodID = FloodID
                    ' "0#" pads to at least two digits: FloodID 5 gives "Flood05", while 123 gives
                    ' "Flood123".
                    hisFlood.FloodName = "Flood" + Format(FloodID, "0#")
                    ' Val reads the leading number of the text and gives 0 when there is none, so
                    ' a bad token yields 0 instead of an error.
                    hisFlood.IntervalOfTimeSection = Val(charSplit(2))
                    hisFlood.CountOfSections = Val(charSplit(3))
                    hisFlood.CountOfRains = Val(charSplit(4))

                End If

                If ReadType = 0 Then
                    ' The line after the header is read and thrown away, and is never parsed as
                    ' data.
                    sr.ReadLine()
                    While Not sr.EndOfStream
                        Now = sr.ReadLine()
                        If Now IsNot Nothing Then
                            ReplaceBlank(Now, charSplit)
                            ' Token 0 of a data row is not read; token 1 is the flow for this row.
                            hisFlood.Flow(nowCount) = Val(charSplit(1))
                            RainStartCol = 2
                            ' Rain series j sits in token j + 2, so CountOfRains 3 reads tokens 2,
                            ' 3 and 4 into Rains(0) to Rains(2) for this row.
                            For i As Integer = RainStartCol To hisFlood.CountOfRains + 1

                                hisFlood.Rains(i - 2).RainValue(nowCount) = Val(charSplit(i))

                            Next
                            nowCount += 1
                            Now = Nothing
                        End If
                    End While


                End If
                sr.Close()
                sr.Dispose()
            End Using
        Catch ex As Exception
            MsgBox(ex.Message)
            Return 0
        End Try

        Return 1
    End Function


    'Pupose:Import Flood / fileName:import flood's path 
    Public Function ImportFlood(ByVal fileName As String) As cFloodRecord

        Dim Now As String = Nothing

        Dim lastSl As Integer = 0
        Dim lastPt As Integer = 0
        Dim recoFld As cFloodRecord
        Dim colCount As Integer

        Try
            Using sr As New StreamReader(fileName)

                recoFld = New cFloodRecord

                lastSl = fileName.LastIndexOf("\")
                lastPt = fileName.LastIndexOf(".")
                Dim charSplit(0) As String
                Now = sr.ReadLine()
                ReplaceBlank(Now, charSplit)
                colCount = UBound(charSplit)
                If colCount < 4 Then
                    MessageBox.Show("文件头格式错误", "请重新设置")
                    Return Nothing
                Else
                    With recoFld
                        .FilePath = fileName
                        .FloodStartTime = charSplit(0)
                        .FloodEndTime = charSplit(1)
                        ' The name skips the four characters that follow the last backslash and
                        ' stops before the last dot. For "D:\w\ABCDxyz.txt", lastSl is 4 and
                        ' lastPt is 12, giving Substring(9, 3) = "xyz". A shorter file name makes
                        ' the length negative and ends in the catch.
                        .FloodName = fileName.Substring(lastSl + 5, lastPt - lastSl - 5)
                        .IntervalOfTimeSection = Val(charSplit(2))
                        .CountOfSections = Val(charSplit(3))
                        .CountOfRains = Val(charSplit(4))
                    End With

                End If
                sr.Close()
                sr.Dispose()
                Return recoFld
            End Using

        Catch ex As Exception
            MsgBox(ex.Message)
            Return Nothing
        End Try

    End Function

#Region "System Log"

    ''' <summary>
    ''' Wraps the ANSI profile functions. A read fills Value with the key's text, or "" when the key
    ''' is missing, since the default passed is "". A write stores Value. The call returns True only
    ''' when the API result is positive, which for a read means at least one character came back, so
    ''' an empty value also gives False. Callers in this module ignore the result.
    ''' </summary>
    Private Function GetOrWriteIniFileString(ByVal IniFilename As String, ByVal Session As String, ByVal KeyName As String _
        , ByRef Value As String, Optional ByVal HdlType As eAccessMode = eAccessMode.GetProfileString) As Boolean

        Dim ret As Long
        Dim RetStr As String
        Dim Str As String
        Dim DFStr As String
        Try
            Str = Nothing
            RetStr = Value
            ' LSet pads to a 256-character buffer. Declare passes ByVal String parameters so that
            ' the API's writes are copied back into Str, and nSize 255 leaves room for the
            ' terminating NUL.
            Str = LSet(Str, 256)

            Select Case HdlType

                Case eAccessMode.GetProfileString
                    DFStr = ""
                    ret = GetPrivateProfileString(Session, KeyName, DFStr, Str, 255, IniFilename)
                    ' InStr is 1-based, so a buffer that begins "abc" + NUL gives InStr 4 and
                    ' Left(Str, 3) = "abc". Value is ByRef, so the caller's variable receives the
                    ' text.
                    Value = Left(Str, InStr(Str, Chr(0)) - 1)
                Case eAccessMode.WriteProfileString
                    ret = WritePrivateProfileString(Session, KeyName, RetStr, IniFilename)

            End Select

            If ret > 0 Then
                Return True
            End If
        Catch ex As Exception
            Return False
        End Try
    End Function

    Private Declare Function GetPrivateProfileString Lib "kernel32" Alias "GetPrivateProfileStringA" _
(ByVal lpApplicationName As String, ByVal lpKeyName As String, ByVal lpDefault As _
String, ByVal lpReturnedString As String, ByVal nSize As Integer, _
ByVal lpFileName As String) As Integer
    Private Declare Function WritePrivateProfileString Lib "kernel32" Alias "WritePrivateProfileStringA" _
            (ByVal lpApplicationName As String, ByVal lpKeyName As String, _
            ByVal lpString As String, ByVal lpFileName As String) As Integer
    ''' <summary>
    ''' Rewrites the INI file from scratch, so no section from an earlier save survives. Summary
    ''' holds the save time, the workspace folder and SaveContent, a "|" list of the sections
    ''' written. That list names Flood, Raster, RainGauge, ObservePoint and RadarPoint only when
    ''' their collections are non-empty, and always ends with ModelSetting. LoadSystemLog reads
    ''' sections back in the order of that list. The function always returns 1.
    ''' </summary>
    Public Function SaveSystemLog(ByVal IniFileName As String) As Integer
        Dim SessionKey As String = Nothing
        Dim ItemKey As String = Nothing
        Dim ItemValue As String = Nothing
        Dim nowCount As Integer = 0

        If IO.File.Exists(IniFileName) Then
            IO.File.Delete(IniFileName)
        End If

        ' Now here is the current date and time, since this method declares no local named Now.
        GetOrWriteIniFileString(IniFileName, "Summary", "LoginTime", Now.ToString, eAccessMode.WriteProfileString)
        ItemValue = strWrkFol
        GetOrWriteIniFileString(IniFileName, "Summary", "Workspacek", ItemValue, eAccessMode.WriteProfileString)

        ItemValue = Nothing
        ' Concatenating onto Nothing with + treats it as "", so the first name needs no special
        ' case.
        If Flood.Count > 0 Then
            ItemValue += "Flood" + "|"
        End If
        If colRaster.Count > 0 Then
            ItemValue += "Raster" + "|"
        End If

        If RainGauge.Count > 0 Then
            ItemValue = ItemValue + "RainGauge" + "|"
        End If

        If ObservePoint.Count > 0 Then
            ItemValue = ItemValue + "ObservePoint" + "|"
        End If
        If RadarPoint.Count > 0 Then
            ItemValue = ItemValue + "RadarPoint" + "|"
        End If

        ItemValue = ItemValue + "ModelSetting" + "|"
        If ItemValue.LastIndexOf("|") = ItemValue.Length - 1 Then
            ItemValue = ItemValue.Substring(0, ItemValue.Length - 1)
        End If
        GetOrWriteIniFileString(IniFileName, "Summary", "SaveContent", ItemValue, eAccessMode.WriteProfileString)

        ItemValue = Nothing
        If Flood.Count > 0 Then
            ' CountOfLineRecords records the group size of 20 that GetFlood needs to know how many
            ' FloodRecords keys to read.
            GetOrWriteIniFileString(IniFileName, "Flood", "CountOfFloodRecords", CStr(Flood.Count), eAccessMode.WriteProfileString)
            GetOrWriteIniFileString(IniFileName, "Flood", "CountOfLineRecords", "20", eAccessMode.WriteProfileString)

            For i As Integer = 0 To Flood.Count - 1
                ItemValue += Flood(i).FloodName + "|"
                ' The group closes after every twentieth name. With 45 floods, FloodRecords0 holds
                ' names 0 to 19 and FloodRecords1 holds 20 to 39, and the check after the loop
                ' writes the last 5 to FloodRecords2.
                If ((i Mod 20) = 19) Then
                    If ItemValue.LastIndexOf("|") = ItemValue.Length - 1 Then
                        ItemValue = ItemValue.Substring(0, ItemValue.Length - 1)
                    End If
                    GetOrWriteIniFileString(IniFileName, "Flood", "FloodRecords" + nowCount.ToString, ItemValue, eAccessMode.WriteProfileString)
                    ItemValue = Nothing
                    nowCount += 1
                End If
            Next
            ' Writes the unfinished last group. When the count is an exact multiple of 20 the last
            ' group was already flushed inside the loop, and ItemValue is Nothing here.
            If ItemValue IsNot Nothing Then
                If ItemValue.LastIndexOf("|") = ItemValue.Length - 1 Then
                    ItemValue = ItemValue.Substring(0, ItemValue.Length - 1)
                End If
                GetOrWriteIniFileString(IniFileName, "Flood", "FloodRecords" + nowCount.ToString, ItemValue, eAccessMode.WriteProfileString)
                ItemValue = Nothing
            End If

            nowCount = 0
            ' Each flood gets its own section, named by FloodName, holding its source path, its
            ' interpolation flag and a combined method code.
            For Each nowFlood As cFloodRecord In Flood
                SessionKey = nowFlood.FloodName

                ItemValue = nowFlood.FilePath
                GetOrWriteIniFileString(IniFileName, SessionKey, "FilePath", ItemValue, eAccessMode.WriteProfileString)
                ItemValue = nowFlood.IsInterpolate.ToString
                GetOrWriteIniFileString(IniFileName, SessionKey, "IsInterpolate", ItemValue, eAccessMode.WriteProfileString)

                nowCount = 0

                ' The code is the sum of the eInterpolateType values of every selected method, and
                ' eNotInterpoltate when none is selected; GetFlood reads it back whole into
                ' InterpoleType.
                If nowFlood.IsNearestInterpolate Then
                    nowCount += cFloodRecord.eInterpolateType.eNearestInterpolate
                End If

                If nowFlood.IsInverDistInterpolate Then
                    nowCount += cFloodRecord.eInterpolateType.eInverDistInterpolate
                End If

                If nowFlood.IsKrigingInterpolate Then
                    nowCount += cFloodRecord.eInterpolateType.eKrigingInterpolate
                End If

                If nowFlood.IsRadarEstimatePrecipitation Then
                    nowCount += cFloodRecord.eInterpolateType.eRadarEstimatePrecipitation
                End If

                If nowCount = 0 Then
                    nowCount = cFloodRecord.eInterpolateType.eNotInterpoltate
                End If

                GetOrWriteIniFileString(IniFileName, SessionKey, "InterpolateType", nowCount.ToString, eAccessMode.WriteProfileString)
                nowCount = 0
            Next

        End If

        If colRaster.Count > 0 Then
            ' Number of RasterKey parts: Int(count / 15) + 1. For 31 rasters this gives 3, and the
            ' loop writes keys 0 to 14 to RasterKey1, 15 to 29 to RasterKey2 and 30 to RasterKey3.
            nowCount = Int(colRaster.Count / 15) + 1

            GetOrWriteIniFileString(IniFileName, "Raster", "CountOfRasters", colRaster.Count.ToString, eAccessMode.WriteProfileString)
            ItemValue = Nothing
            GetOrWriteIniFileString(IniFileName, "Raster", "PartsOfRastersKey", nowCount.ToString, eAccessMode.WriteProfileString)
            nowCount = 0
            For i As Integer = 0 To colRaster.Count - 1
                ' A part is flushed after every fifteenth key or at the last key. Its number Int(i
                ' / 15) + 1 is 1-based: i = 14 gives 1 and i = 29 gives 2.
                If (i Mod 15 = 14) Or (i = colRaster.Count - 1) Then
                    ItemValue = ItemValue + colRaster.Item(i).Key + "|"
                    If ItemValue.LastIndexOf("|") = ItemValue.Length - 1 Then
                        ItemValue = ItemValue.Substring(0, ItemValue.Length - 1)
                    End If
                    GetOrWriteIniFileString(IniFileName, "Raster", "RasterKey" + CStr(Int(i / 15) + 1), ItemValue, eAccessMode.WriteProfileString)
                    ItemValue = Nothing
                Else
                    ItemValue = ItemValue + colRaster.Item(i).Key + "|"
                End If
            Next

            For Each nowraster As CRaster In colRaster
                SessionKey = nowraster.Key
                ' The stored path is the workspace location from GetRasterPath, not the file the
                ' raster was first imported from, so GetRaster reloads the workspace copy.
                ItemValue = GetRasterPath(SessionKey)
                GetOrWriteIniFileString(IniFileName, SessionKey, "FilePath", ItemValue, eAccessMode.WriteProfileString)
                ItemValue = nowraster.CRasterName
                GetOrWriteIniFileString(IniFileName, SessionKey, "CRasterName", ItemValue, eAccessMode.WriteProfileString)
                ItemValue = Nothing
            Next

        End If

        If RainGauge.Count > 0 Then
            nowCount = 0
            GetOrWriteIniFileString(IniFileName, "RainGauge", "CountOfGauges", RainGauge.Count.ToString, eAccessMode.WriteProfileString)
            For Each nowGauge As stRainGauge In RainGauge
                ' Each gauge is one value keyed by its index "0", "1" and so on, with the fields
                ' joined by "|" in the order ID, Name, code, X, Y, Notes; GetRaingauge reads the
                ' fields back by that position.
                ItemValue = nowGauge.ID.ToString + "|" + nowGauge.Name + "|" + nowGauge.code + "|" + nowGauge.Pos.X.ToString + "|" + nowGauge.Pos.Y.ToString + "|" + nowGauge.Notes
                GetOrWriteIniFileString(IniFileName, "RainGauge", nowCount.ToString, ItemValue, eAccessMode.WriteProfileString)
                nowCount += 1
            Next
            ItemValue = Nothing
        End If

        If ObservePoint.Count > 0 Then
            nowCount = 0
            GetOrWriteIniFileString(IniFileName, "ObservePoint", "CountOfGauges", ObservePoint.Count.ToString, eAccessMode.WriteProfileString)
            For Each nowGauge As stObservePoint In ObservePoint
                ' Field order here is ID, Name, X, Y, NetNum, Notes, which GetObservePoint reads
                ' by position.
                ItemValue = nowGauge.ID.ToString + "|" + nowGauge.Name + "|" + nowGauge.Pos.X.ToString + "|" + nowGauge.Pos.Y.ToString + "|" + nowGauge.NetNum.ToString + "|" + nowGauge.Notes
                GetOrWriteIniFileString(IniFileName, "ObservePoint", nowCount.ToString, ItemValue, eAccessMode.WriteProfileString)
                nowCount += 1
            Next
            ItemValue = Nothing
        End If

        If RadarPoint.Count > 0 Then
            nowCount = 0
            GetOrWriteIniFileString(IniFileName, "RadarPoint", "CountOfGauges", RadarPoint.Count.ToString, eAccessMode.WriteProfileString)
            For Each nowGauge As stRadarPoint In RadarPoint
                ' Field order here is ID, Name, Eve, X, Y, Notes, which GetRadarPoint reads by
                ' position.
                ItemValue = nowGauge.ID.ToString + "|" + nowGauge.Name + "|" + CStr(nowGauge.Eve) + "|" + nowGauge.Pos.X.ToString + "|" + nowGauge.Pos.Y.ToString + "|" + nowGauge.Notes
                GetOrWriteIniFileString(IniFileName, "RadarPoint", nowCount.ToString, ItemValue, eAccessMode.WriteProfileString)
                nowCount += 1
            Next
            ItemValue = Nothing
        End If


        ' Every model setting is written as text; GetModelSetting turns the numeric ones back with
        ' Val and copies the string ones straight into their fields.
        GetOrWriteIniFileString(IniFileName, "ModelSetting", "K", K.ToString, eAccessMode.WriteProfileString)
        GetOrWriteIniFileString(IniFileName, "ModelSetting", "InitSW", InitSW.ToString, eAccessMode.WriteProfileString)
        GetOrWriteIniFileString(IniFileName, "ModelSetting", "Time_Delta", Time_Delta.ToString, eAccessMode.WriteProfileString)
        GetOrWriteIniFileString(IniFileName, "ModelSetting", "Simu_Delta", Simu_Delta.ToString, eAccessMode.WriteProfileString)
        GetOrWriteIniFileString(IniFileName, "ModelSetting", "ModelUnit", ModelUnit, eAccessMode.WriteProfileString)
        GetOrWriteIniFileString(IniFileName, "ModelSetting", "Accum_Num", Accum_Num.ToString, eAccessMode.WriteProfileString)
        GetOrWriteIniFileString(IniFileName, "ModelSetting", "AlgoEvp", AlgoEvp.ToString, eAccessMode.WriteProfileString)
        GetOrWriteIniFileString(IniFileName, "ModelSetting", "algoGenFlow", algoGenFlow.ToString, eAccessMode.WriteProfileString)
        GetOrWriteIniFileString(IniFileName, "ModelSetting", "AlgoSlopFlux", AlgoSlopFlux.ToString, eAccessMode.WriteProfileString)
        GetOrWriteIniFileString(IniFileName, "ModelSetting", "AlgoRivFlux", AlgoRivFlux.ToString, eAccessMode.WriteProfileString)
        GetOrWriteIniFileString(IniFileName, "ModelSetting", "simuDischarge", simuDischarge, eAccessMode.WriteProfileString)
        GetOrWriteIniFileString(IniFileName, "ModelSetting", "simuEvpor", simuEvpor, eAccessMode.WriteProfileString)
        GetOrWriteIniFileString(IniFileName, "ModelSetting", "simuFlowDepth", simuFlowDepth, eAccessMode.WriteProfileString)
        GetOrWriteIniFileString(IniFileName, "ModelSetting", "simuInfiltration", simuInfiltration, eAccessMode.WriteProfileString)
        GetOrWriteIniFileString(IniFileName, "ModelSetting", "simuInterFlow", simuInterFlow, eAccessMode.WriteProfileString)
        GetOrWriteIniFileString(IniFileName, "ModelSetting", "simuLeakage", simuLeakage, eAccessMode.WriteProfileString)
        GetOrWriteIniFileString(IniFileName, "ModelSetting", "simuVelocity", simuVelocity, eAccessMode.WriteProfileString)

        Return 1
    End Function


    ''' <summary>
    ''' Maps a raster key, in any casing, to its file in the workspace, or returns Nothing when no
    ''' case matches. Fixed keys give strDataFol + "\data" + Key or strParamFol + "\para" + Key;
    ''' "Manning" gives strParamFol + "\paraManning.asc". Entries 2 to 6 of LUPropKey and STPropKey
    ''' map to strParamFol with the file names at the same index of LUPropFName or STPropFName.
    ''' Select Case takes the first matching case, so a fixed key wins over a property key with the
    ''' same text.
    ''' </summary>
    Private Function GetRasterPath(ByVal Key As String) As String
        Dim returnStr As String = Nothing
        Select Case UCase(Key)
            Case UCase("DEM"), UCase("Landuse"), UCase("Soiltype"), UCase("Subbasin")
                returnStr = strDataFol + "\data" + Key + ".asc"
            Case UCase("FlowDirection"), UCase("FlowAccumulation"), UCase("Slope"), UCase("RiverCell") _
                , UCase("Manning"), UCase("ReservoieCell"), UCase("CellType") _
                , UCase("BottomWidth"), UCase("BottomSlope"), UCase("SideSlope"), UCase("SlopeCell")
                returnStr = strParamFol + "\para" + Key + ".asc"
            Case UCase(LUPropKey(2))
                returnStr = strParamFol + "\" + LUPropFName(2) + ".asc"
            Case UCase(LUPropKey(3))
                returnStr = strParamFol + "\" + LUPropFName(3) + ".asc"
            Case UCase(LUPropKey(4))
                returnStr = strParamFol + "\" + LUPropFName(4) + ".asc"
            Case UCase(LUPropKey(5))
                returnStr = strParamFol + "\" + LUPropFName(5) + ".asc"
            Case UCase(LUPropKey(6))
                returnStr = strParamFol + "\" + LUPropFName(6) + ".asc"


            Case UCase(STPropKey(2))
                returnStr = strParamFol + "\" + STPropFName(2) + ".asc"
            Case UCase(STPropKey(3))
                returnStr = strParamFol + "\" + STPropFName(3) + ".asc"
            Case UCase(STPropKey(4))
                returnStr = strParamFol + "\" + STPropFName(4) + ".asc"
            Case UCase(STPropKey(5))
                returnStr = strParamFol + "\" + STPropFName(5) + ".asc"
            Case UCase(STPropKey(6))
                returnStr = strParamFol + "\" + STPropFName(6) + ".asc"

        End Select
        Return returnStr

    End Function

    ''' <summary>
    ''' Returns -1 when the file is missing. Otherwise it empties every shared collection and resets
    ''' Gridinfo, restores the workspace folders, then runs the section reader for each entry of
    ''' SaveContent in its listed order. A failing Flood or Raster reader returns -1 at once; the
    ''' other readers' results are not checked. Cancellation is checked between sections: it sets
    ''' e.Cancel and leaves the loop, and the call still returns 1. The readers open e.Argument as
    ''' the INI file to read.
    ''' </summary>
    Public Function LoadSystemLog(ByVal IniFileName As String, worker As System.ComponentModel.BackgroundWorker, e As System.ComponentModel.DoWorkEventArgs) As Integer
        Dim SessionKey As String = Nothing
        Dim ItemKey As String = Nothing
        Dim ItemValue As String = Nothing
        Dim nowCount As Integer = 0
        Dim contArry As String() = Nothing
        If Not IO.File.Exists(IniFileName) Then
            Return -1
        End If

        Flood.Clear()
        colRaster.Clear()
        RainGauge.Clear()
        RadarPoint.Clear()
        ObservePoint.Clear()
        ' A fresh header with InfoGot False means the next ImportCRaster call seeds the grid
        ' geometry again.
        Gridinfo.InfoGot = False
        Gridinfo = New grdheader

        ' strWrkFol is passed ByRef, so the read sets the workspace folder before the subfolder
        ' paths below are built from it.
        Call GetOrWriteIniFileString(IniFileName, "Summary", "Workspacek", strWrkFol, eAccessMode.GetProfileString)
        strDataFol = strWrkFol + "\Data"
        strParamFol = strWrkFol + "\Parameter"
        strSimulFol = strWrkFol + "\Simulation"
        strDocuFol = strWrkFol + "\Document"
        strCaliFol = strWrkFol + "\Calibration"

        Call GetOrWriteIniFileString(IniFileName, "Summary", "SaveContent", ItemValue, eAccessMode.GetProfileString)
        If ItemValue.LastIndexOf("|") = ItemValue.Length - 1 Then
            ItemValue = ItemValue.Substring(0, ItemValue.Length - 1)
        End If
        contArry = ItemValue.Split("|")

        ' Progress is cumulative across the readers: floods take it to about 3, rasters from 3 to
        ' 93, rain gauges to 95, observation points to 97, radar points to 99, and the model
        ' settings report 100.
        For Each inmomodel As String In contArry
            If worker.CancellationPending Then
                e.Cancel = True
                Exit For
            End If
            Select Case UCase(inmomodel)

                Case UCase("Flood")
                    If GetFlood(e.Argument, worker, e) < 0 Then Return -1
                Case UCase("Raster")
                    If GetRaster(e.Argument, worker, e) < 0 Then Return -1
                Case UCase("RainGauge")
                    GetRaingauge(e.Argument, worker, e)
                Case UCase("ObservePoint")
                    GetObservePoint(e.Argument, worker, e)
                Case UCase("RadarPoint")
                    GetRadarPoint(e.Argument, worker, e)
                Case UCase("ModelSetting")
                    GetModelSetting(e.Argument, worker, e)

            End Select
        Next
        Return 1
    End Function

    ''' <summary>
    ''' Rebuilds Flood from the FloodRecords groups and each flood's own section. It returns -1 when
    ''' anything throws, for example when a named section or count is unreadable, and 1 otherwise.
    ''' </summary>
    Private Function GetFlood(ByVal IniFileName As String, worker As System.ComponentModel.BackgroundWorker, e As System.ComponentModel.DoWorkEventArgs) As Integer
        Try


            Dim floodRecords As String() = Nothing
            Dim sValue As String = Nothing
            Dim recordCount As Integer
            Dim lineCount As Integer
            Dim PercentValue As Single
            Dim nowPercentValue As Single
            Dim reFlood As cFloodRecord

            GetOrWriteIniFileString(IniFileName, "Flood", "CountOfFloodRecords", sValue, eAccessMode.GetProfileString)
            recordCount = Val(sValue)
            GetOrWriteIniFileString(IniFileName, "Flood", "CountOfLineRecords", sValue, eAccessMode.GetProfileString)
            lineCount = Val(sValue)
            nowPercentValue = 0.0F
            ' Each flood adds 3 / recordCount, so all floods together move the progress bar by
            ' about 3 percent.
            PercentValue = 3 / recordCount

            Flood.Clear()

            ' The key indexes run from 0 to Int(recordCount / lineCount); for 45 floods in groups
            ' of 20 that is 0 to 2, the same keys SaveSystemLog wrote.
            For i As Integer = 0 To Int(recordCount / lineCount)
                If worker.CancellationPending Then
                    e.Cancel = True
                End If
                GetOrWriteIniFileString(IniFileName, "Flood", "FloodRecords" + i.ToString, sValue, eAccessMode.GetProfileString)
                If sValue.LastIndexOf("|") = sValue.Length - 1 Then
                    sValue = sValue.Substring(0, sValue.Length - 1)
                End If
                floodRecords = sValue.Split("|")
                sValue = Nothing

                For Each key As String In floodRecords
                    reFlood = New cFloodRecord
                    With reFlood
                        .FloodName = key
                        GetOrWriteIniFileString(IniFileName, key, "FilePath", sValue, eAccessMode.GetProfileString)
                        .FilePath = sValue
                        sValue = Nothing
                        GetOrWriteIniFileString(IniFileName, key, "IsInterpolate", sValue, eAccessMode.GetProfileString)
                        .IsInterpolate = sValue
                        sValue = Nothing
                        GetOrWriteIniFileString(IniFileName, key, "InterpolateType", sValue, eAccessMode.GetProfileString)
                        ' Val reads back the combined method code that SaveSystemLog built by
                        ' adding the enum values.
                        .InterpoleType = Val(sValue)
                        sValue = Nothing
                    End With
                    Flood.Add(reFlood)
                    reFlood = Nothing
                    nowPercentValue = nowPercentValue + PercentValue
                    worker.ReportProgress(CInt(Int(nowPercentValue)))
                Next
            Next
            Return 1
        Catch ex As Exception
            Return -1
        End Try
    End Function

    ''' <summary>
    ''' Joins all RasterKey parts into one "|" list, then creates and imports one CRaster for each
    ''' non-empty key from the FilePath in that key's section. Any exception returns -1.
    ''' </summary>
    Private Function GetRaster(ByVal IniFileName As String, worker As System.ComponentModel.BackgroundWorker, e As System.ComponentModel.DoWorkEventArgs) As Integer
        Try

            Dim partCounts As Integer = 0
            Dim rasterKeys As String() = Nothing
            Dim sValue As String = Nothing
            Dim rasterCounts As Integer
            Dim nowPercentValue As Single
            Dim PercentValue As Single
            Dim nowRaster As CRaster
            Dim nowValue As String = Nothing
            GetOrWriteIniFileString(IniFileName, "Raster", "CountOfRasters", sValue, eAccessMode.GetProfileString)
            rasterCounts = Val(sValue)
            sValue = Nothing
            GetOrWriteIniFileString(IniFileName, "Raster", "PartsOfRastersKey", sValue, eAccessMode.GetProfileString)
            partCounts = Val(sValue)
            sValue = Nothing
            nowValue = Nothing
            For i As Integer = 1 To partCounts
                GetOrWriteIniFileString(IniFileName, "Raster", "RasterKey" + i.ToString, nowValue, eAccessMode.GetProfileString)
                If nowValue.LastIndexOf("|") = nowValue.Length - 1 Then
                    nowValue = nowValue.Substring(0, nowValue.Length - 1)
                End If
                sValue = sValue + nowValue + "|"

            Next
            If sValue.LastIndexOf("|") = sValue.Length - 1 Then
                sValue = sValue.Substring(0, sValue.Length - 1)
            End If
            rasterKeys = sValue.Split("|")

            nowPercentValue = 3.0
            ' Rasters share 90 percent of the progress after the 3 that floods used; with 30
            ' rasters each adds 3, ending at 93.
            PercentValue = 90.0F / rasterCounts
            colRaster.Clear()
            For Each key As String In rasterKeys
                If key Is Nothing Then
                    Continue For
                ElseIf key.Length = 0 Then
                    Continue For
                End If
                nowRaster = New CRaster
                With nowRaster
                    .Key = key
                    GetOrWriteIniFileString(IniFileName, key, "CRasterName", sValue, eAccessMode.GetProfileString)
                    .CRasterName = sValue
                    sValue = Nothing
                    GetOrWriteIniFileString(IniFileName, key, "FilePath", sValue, eAccessMode.GetProfileString)
                    If Not sValue Is Nothing Then
                        .Import(sValue)
                    End If
                End With
                ' The first raster stored under a key is kept, and a repeated key in the list is
                ' dropped.
                If colRaster.Item(key) Is Nothing Then
                    colRaster.Add(nowRaster)
                End If
                nowRaster = Nothing
                nowPercentValue = nowPercentValue + PercentValue
                worker.ReportProgress(CInt(nowPercentValue))
            Next
        Catch ex As Exception
            Return -1
        End Try

    End Function

    ''' <summary>
    ''' Refills RainGauge from the indexed "|" records, reading ID, Name, code, X, Y and Notes by
    ''' position. Exceptions are swallowed, so a bad record ends the load with the gauges read so
    ''' far.
    ''' </summary>
    Private Function GetRaingauge(ByVal IniFileName As String, worker As System.ComponentModel.BackgroundWorker, e As System.ComponentModel.DoWorkEventArgs) As Integer
        Dim gaugeCounts As Integer = 0
        Dim sValue As String = Nothing
        Dim itemValues As String() = Nothing
        Dim nowGauge As New stRainGauge
        Dim PercentValue As Single
        Dim nowPercentValue As Single
        Try

            GetOrWriteIniFileString(IniFileName, "RainGauge", "CountOfGauges", sValue, eAccessMode.GetProfileString)
            gaugeCounts = Val(sValue)
            nowPercentValue = 93.0F
            ' Gauges share 2 percent of the progress, from 93 to 95.
            PercentValue = 2.0F / gaugeCounts
            RainGauge.Clear()
            For i As Integer = 0 To gaugeCounts - 1
                GetOrWriteIniFileString(IniFileName, "RainGauge", i.ToString, sValue, eAccessMode.GetProfileString)

                itemValues = sValue.Split("|")

                nowGauge.ID = itemValues(0)
                nowGauge.Name = itemValues(1)
                nowGauge.code = itemValues(2)
                nowGauge.Pos.X = itemValues(3)
                nowGauge.Pos.Y = itemValues(4)
                nowGauge.Notes = itemValues(5)

                RainGauge.Add(nowGauge)
                ' A new instance is started for the next gauge, so no value set for this gauge
                ' reaches the next entry.
                nowGauge = New stRainGauge
                sValue = Nothing
                nowPercentValue = nowPercentValue + PercentValue
                worker.ReportProgress(CInt(nowPercentValue))
            Next
        Catch ex As Exception
        End Try


    End Function

    ''' <summary>
    ''' Refills ObservePoint from its records with the fields ID, Name, X, Y, NetNum, Notes. It
    ''' takes the progress from 95 to 97 and swallows any exception.
    ''' </summary>
    Private Function GetObservePoint(ByVal IniFileName As String, worker As System.ComponentModel.BackgroundWorker, e As System.ComponentModel.DoWorkEventArgs) As Integer
        Dim gaugeCounts As Integer = 0
        Dim sValue As String = Nothing
        Dim itemValues As String() = Nothing
        Dim nowGauge As New stObservePoint
        Dim PercentValue As Single
        Dim nowPercentValue As Single
        Try
            GetOrWriteIniFileString(IniFileName, "ObservePoint", "CountOfGauges", sValue, eAccessMode.GetProfileString)
            gaugeCounts = Val(sValue)
            nowPercentValue = 95.0F
            PercentValue = 2.0F / gaugeCounts
            ObservePoint.Clear()
            For i As Integer = 0 To gaugeCounts - 1
                GetOrWriteIniFileString(IniFileName, "ObservePoint", i.ToString, sValue, eAccessMode.GetProfileString)

                itemValues = sValue.Split("|")

                nowGauge.ID = itemValues(0)
                nowGauge.Name = itemValues(1)
                nowGauge.Pos.X = itemValues(2)
                nowGauge.Pos.Y = itemValues(3)
                nowGauge.NetNum = itemValues(4)
                nowGauge.Notes = itemValues(5)

                ObservePoint.Add(nowGauge)
                nowGauge = New stObservePoint
                sValue = Nothing
                nowPercentValue = nowPercentValue + PercentValue
                worker.ReportProgress(CInt(nowPercentValue))
            Next
        Catch ex As Exception
        End Try


    End Function

    ''' <summary>
    ''' Refills RadarPoint from its records with the fields ID, Name, Eve, X, Y, Notes. It takes the
    ''' progress from 97 to 99 and swallows any exception.
    ''' </summary>
    Private Function GetRadarPoint(ByVal IniFileName As String, worker As System.ComponentModel.BackgroundWorker, e As System.ComponentModel.DoWorkEventArgs) As Integer
        Dim gaugeCounts As Integer = 0
        Dim sValue As String = Nothing
        Dim itemValues As String() = Nothing
        Dim nowGauge As New stRadarPoint
        Dim PercentValue As Single
        Dim nowPercentValue As Single
        Try

            GetOrWriteIniFileString(IniFileName, "RadarPoint", "CountOfGauges", sValue, eAccessMode.GetProfileString)
            gaugeCounts = Val(sValue)
            nowPercentValue = 97.0F
            PercentValue = 2.0F / gaugeCounts
            RadarPoint.Clear()
            For i As Integer = 0 To gaugeCounts - 1
                GetOrWriteIniFileString(IniFileName, "RadarPoint", i.ToString, sValue, eAccessMode.GetProfileString)

                itemValues = sValue.Split("|")

                nowGauge.ID = itemValues(0)
                nowGauge.Name = itemValues(1)
                nowGauge.Eve = itemValues(2)
                nowGauge.Pos.X = itemValues(3)
                nowGauge.Pos.Y = itemValues(4)
                nowGauge.Notes = itemValues(5)

                RadarPoint.Add(nowGauge)
                nowGauge = New stRadarPoint
                sValue = Nothing
                nowPercentValue = nowPercentValue + PercentValue
                worker.ReportProgress(CInt(nowPercentValue))
            Next
        Catch ex As Exception
        End Try


    End Function

    ''' <summary>
    ''' Reads every ModelSetting key back into the shared fields. Numeric ones pass through Val, so
    ''' a missing key becomes 0, while ModelUnit and the simu* paths are filled directly through the
    ''' ByRef argument. It reports 100 at the end, and an exception skips the remaining keys and
    ''' that report.
    ''' </summary>
    Private Function GetModelSetting(ByVal IniFileName As String, worker As System.ComponentModel.BackgroundWorker, e As System.ComponentModel.DoWorkEventArgs) As Integer

        Dim Value As String = Nothing
        Try
            GetOrWriteIniFileString(IniFileName, "ModelSetting", "K", Value, eAccessMode.GetProfileString)
            K = Val(Value)
            GetOrWriteIniFileString(IniFileName, "ModelSetting", "InitSW", Value, eAccessMode.GetProfileString)
            InitSW = Val(Value)
            GetOrWriteIniFileString(IniFileName, "ModelSetting", "Time_Delta", Value, eAccessMode.GetProfileString)
            Time_Delta = Val(Value)
            GetOrWriteIniFileString(IniFileName, "ModelSetting", "Simu_Delta", Value, eAccessMode.GetProfileString)
            Simu_Delta = Val(Value)
            GetOrWriteIniFileString(IniFileName, "ModelSetting", "ModelUnit", ModelUnit, eAccessMode.GetProfileString)
            GetOrWriteIniFileString(IniFileName, "ModelSetting", "Accum_Num", Value, eAccessMode.GetProfileString)
            Accum_Num = Val(Value)
            GetOrWriteIniFileString(IniFileName, "ModelSetting", "AlgoEvp", Value, eAccessMode.GetProfileString)
            AlgoEvp = Val(Value)
            GetOrWriteIniFileString(IniFileName, "ModelSetting", "algoGenFlow", Value, eAccessMode.GetProfileString)
            algoGenFlow = Val(Value)
            GetOrWriteIniFileString(IniFileName, "ModelSetting", "AlgoSlopFlux", Value, eAccessMode.GetProfileString)
            AlgoSlopFlux = Val(Value)
            GetOrWriteIniFileString(IniFileName, "ModelSetting", "AlgoRivFlux", Value, eAccessMode.GetProfileString)
            AlgoRivFlux = Val(Value)
            GetOrWriteIniFileString(IniFileName, "ModelSetting", "simuDischarge", simuDischarge, eAccessMode.GetProfileString)
            GetOrWriteIniFileString(IniFileName, "ModelSetting", "simuEvpor", simuEvpor, eAccessMode.GetProfileString)
            GetOrWriteIniFileString(IniFileName, "ModelSetting", "simuFlowDepth", simuFlowDepth, eAccessMode.GetProfileString)
            GetOrWriteIniFileString(IniFileName, "ModelSetting", "simuInfiltration", simuInfiltration, eAccessMode.GetProfileString)
            GetOrWriteIniFileString(IniFileName, "ModelSetting", "simuInterFlow", simuInterFlow, eAccessMode.GetProfileString)
            GetOrWriteIniFileString(IniFileName, "ModelSetting", "simuLeakage", simuLeakage, eAccessMode.GetProfileString)
            GetOrWriteIniFileString(IniFileName, "ModelSetting", "simuVelocity", simuVelocity, eAccessMode.GetProfileString)
            worker.ReportProgress(100)
        Catch ex As Exception
        End Try
    End Function


#End Region

    ''' <summary>
    ''' Nash–Sutcliffe efficiency in percent: (1 - Σ(O - Q)² / Σ(O - mean O)²) × 100. For O = {1, 2,
    ''' 3} and Q = {1, 2, 4}, the mean is 2, the error sum is 1 and the spread is 2, giving 50. Q is
    ''' indexed with O's bounds, so it must be at least as long. A constant or empty O gives a
    ''' spread of 0, and the function returns 0.
    ''' </summary>
    Public Function DetermCoff(ByVal O() As Single, ByVal Q() As Single) As Single
        Dim tCoff As Single
        Dim sdOnum As Single
        Dim tmeanO As Single
        For i As Integer = LBound(O) To UBound(O)
            tmeanO += O(i)
        Next
        If (UBound(O) - LBound(O)) >= 0 Then
            tmeanO = tmeanO / (UBound(O) - LBound(O) + 1)
        Else
            tmeanO = 0.0
        End If

        For i As Integer = LBound(O) To UBound(O)
            sdOnum += (O(i) - Q(i)) ^ 2
            tCoff += (O(i) - tmeanO) ^ 2
        Next

        If tCoff <> 0.0# Then
            DetermCoff = (1.0 - sdOnum / tCoff) * 100.0
        Else
            DetermCoff = 0
        End If
    End Function
    ''' <summary>
    ''' Pearson correlation in percent, from running sums: (N·ΣOQ - ΣO·ΣQ) / √((N·ΣO² - (ΣO)²)(N·ΣQ²
    ''' - (ΣQ)²)) × 100. For O = {1, 2, 3} and Q = {2, 4, 6}, the top is 84 - 72 = 12 and the bottom
    ''' is √6 · √24 = 12, giving 100. A constant series makes a denominator 0, and the result is 0.
    ''' </summary>
    Public Function RelaCoff(ByVal O() As Single, ByVal Q() As Single) As Single
        Dim XY As Single
        Dim X_Y As Single
        Dim Y_Y As Single
        Dim X As Single
        Dim Y As Single
        Dim fraction As Single
        Dim denominator1 As Single
        Dim denominator2 As Single

        Dim JS As Integer = UBound(O)
        Dim LbO As Integer = LBound(O)
        Dim N As Integer = JS - LbO + 1


        For i As Integer = LbO To JS
            XY += O(i) * Q(i)
            X += O(i)
            Y += Q(i)
            X_Y += O(i) ^ 2
            Y_Y += Q(i) ^ 2
        Next

        fraction = N * XY - X * Y
        denominator1 = Math.Sqrt(N * X_Y - X ^ 2)
        denominator2 = Math.Sqrt(N * Y_Y - Y ^ 2)

        If denominator1 = 0.0 Or denominator2 = 0.0 Then
            RelaCoff = 0.0
        Else
            RelaCoff = fraction * 100 / (denominator1 * denominator2)
        End If


    End Function

    ''' <summary>
    ''' Mean absolute relative error in percent over all N points. For O = {2, 4} and Q = {1, 5},
    ''' the terms are 0.5 and 0.25, giving 0.375 × 100 = 37.5. Points with O at or below zero add 0
    ''' but still count in N.
    ''' </summary>
    Public Function RelaError(ByVal O() As Single, ByVal Q() As Single) As Single
        Dim Temp As Single
        Dim AbsRelaDfrnc As Single
        Dim Js As Integer = UBound(O)
        Dim LbO As Integer = LBound(O)
        Dim N As Integer = Js - LbO + 1
        For i As Integer = LbO To Js
            Temp = O(i) - Q(i)
            If O(i) > 0.0# Then
                AbsRelaDfrnc = Math.Abs(Temp / O(i))
            Else
                AbsRelaDfrnc = 0.0
            End If
            RelaError += AbsRelaDfrnc
        Next
        RelaError /= N
        RelaError = RelaError * 100.0
    End Function

    ''' <summary>
    ''' Relative peak error in percent: |max O - max Q| / max O × 100, comparing the two peaks
    ''' whatever their timing. For peaks of 10 and 8 this gives 20. The scan starts at index 0, and
    ''' when the observed peak is 0 the result stays 0.
    ''' </summary>
    Public Function PeakRErr(ByVal O() As Single, ByVal Q() As Single) As Single
        Dim PeakO As Single  'Peak Of Observing data
        Dim PeakQ As Single  'Peak Of Simulating data
        Dim tempO As Single
        Dim tempQ As Single
        Dim iPeakO As Integer    'Time Of Observing data
        Dim TotCell As Integer
        Dim Js As Integer = UBound(O)
        PeakO = O(0)
        PeakQ = Q(0)
        TotCell = Js - iPeakO + 1

        For i As Integer = 0 To Js

            If O(i) > PeakO Then
                PeakO = O(i)
                tempO = i
            End If
            If Q(i) > PeakQ Then
                PeakQ = Q(i)
                tempQ = i
            End If

        Next
        If PeakO <> 0.0 Then
            PeakRErr = Math.Abs(PeakO - PeakQ) / PeakO
        End If

        PeakRErr *= 100.0
    End Function

    ''' <summary>
    ''' For each time step 1 to n, every DEM cell holding data takes the reading of the closest
    ''' gauge, by squared distance, among gauges whose reading for that step is not negative. Cells
    ''' with no such gauge get 0, and NODATA cells stay NODATA. aryPrecipValue is indexed (step - 1,
    ''' gauge), with gauges in RainGauge order. Each step's grid is exported to SavePath plus a
    ''' three-digit step number, so step 7 writes "...007.asc".
    ''' </summary>
    Public Sub NearestInterpolate(ByVal aryPrecipValue(,) As Double, ByVal n As Integer, ByRef grdPrecip() As Double, ByVal SavePath As String)
        Dim c As Integer

        Dim r As Integer
        Dim tempDist As Double
        Dim MinDist As Double = 99999999999999
        Dim tGaugeNum As Integer
        Dim nowRaster As CRaster
        Dim DEM(0) As Double
        Dim x As Double
        Dim y As Double
        If Not (colRaster.Item("DEM") Is Nothing) Then
            colRaster.Item("DEM").Export(DEM)
        End If
        ' Cells run row by row from the top row, index c + r × ncols, and the array is sized from
        ' Gridinfo, which must match the DEM's layout.
        ReDim grdPrecip(Gridinfo.nrows * Gridinfo.ncols - 1)
        For i As Integer = 0 To Gridinfo.nrows * Gridinfo.ncols - 1
            ' NODATA cells are set once here and skipped by the sweep, so they stay NODATA in
            ' every step's output; data cells are rewritten each step, so no value from the
            ' previous step remains.
            If DEM(i) = Gridinfo.NODATA_value Then

                grdPrecip(i) = Gridinfo.NODATA_value
            Else
                grdPrecip(i) = 0.0
            End If
        Next


        nowRaster = colRaster.Item("DEM").Clone
        For rainDate As Integer = 1 To n
            For r = 0 To Gridinfo.nrows - 1
                For c = 0 To Gridinfo.ncols - 1
                    If DEM(c + r * Gridinfo.ncols) <> Gridinfo.NODATA_value Then
                        ' The 1-based column and row give the centre point of the cell in map
                        ' units.
                        Call Gridcr2xy(c + 1, r + 1, x, y)
                        MinDist = 99999999999999
                        ' RainGauge.Count is never a valid index, so it serves as the mark that no
                        ' gauge qualified.
                        tGaugeNum = RainGauge.Count

                        For i As Integer = 0 To RainGauge.Count - 1
                            If aryPrecipValue(rainDate - 1, i) >= 0 Then
                                tempDist = (x - RainGauge(i).Pos.X) * (x - RainGauge(i).Pos.X) + _
                                (y - RainGauge(i).Pos.Y) * (y - RainGauge(i).Pos.Y)
                                ' A strict < keeps the earlier gauge on a tie, and a squared
                                ' distance at or above MinDist's starting value never selects a
                                ' gauge.
                                If tempDist < MinDist Then
                                    MinDist = tempDist
                                    tGaugeNum = i
                                End If
                            End If
                        Next i

                        If tGaugeNum <> RainGauge.Count Then
                            grdPrecip(c + r * Gridinfo.ncols) = aryPrecipValue(rainDate - 1, tGaugeNum)
                        Else
                            grdPrecip(c + r * Gridinfo.ncols) = 0
                        End If
                    End If
                Next c
            Next r

            ' The step's grid goes through the raster taken from the DEM entry before the loop, so
            ' it is written with the DEM's grid layout.
            nowRaster.Import(grdPrecip)
            nowRaster.Export(SavePath + Format(rainDate, "00#") + ".asc")
            ' DoEvents lets the UI process pending messages between steps of the long loop.
            Application.DoEvents()
        Next


        nowRaster = Nothing

    End Sub

    ''' <summary>
    ''' Inverse-distance weighting with weights 1/d², where d² is the squared distance from the cell
    ''' centre to a gauge, and only non-negative readings for the step are used. For two gauges at
    ''' d² = 1 and 4 reading 10 and 20, the weights are 1 and 0.25, and the cell gets (10 + 5) /
    ''' 1.25 = 12. Output layout, NODATA handling and file naming follow NearestInterpolate.
    ''' </summary>
    Public Sub InverDistInterpolate(ByVal aryPrecipValue(,) As Double, ByVal n As Integer, ByRef grdPrecip() As Double, ByVal SavePath As String)

        Dim DEM(0) As Double
        Dim c As Integer

        Dim r As Integer
        Dim RGcnt As Integer = RainGauge.Count
        ' New Integer(RGcnt) gives upper bound RGcnt, one slot per gauge plus one; the loop below
        ' uses slots 0 to RGcnt - 1 for each gauge's column and row.
        Dim cTemp() As Integer = New Integer(RGcnt) {}
        Dim rTemp() As Integer = New Integer(RGcnt) {}
        Dim nowRaster As CRaster
        Dim dist As Double
        Dim SUMdist As Double
        Dim SUMPD As Double
        Dim x As Double
        Dim y As Double
        If Not (colRaster.Item("DEM") Is Nothing) Then
            colRaster.Item("DEM").Export(DEM)
        End If
        ReDim grdPrecip(Gridinfo.nrows * Gridinfo.ncols - 1)
        For i As Integer = 0 To Gridinfo.nrows * Gridinfo.ncols - 1
            If DEM(i) = Gridinfo.NODATA_value Then

                grdPrecip(i) = Gridinfo.NODATA_value
            Else
                grdPrecip(i) = 0.0
            End If
        Next


        nowRaster = colRaster.Item("DEM").Clone
        For rainDate As Integer = 1 To n
            For r = 0 To Gridinfo.nrows - 1
                For c = 0 To Gridinfo.ncols - 1
                    If DEM(c + r * Gridinfo.ncols) <> Gridinfo.NODATA_value Then

                        Call Gridcr2xy(c + 1, r + 1, x, y)
                        SUMdist = 0
                        SUMPD = 0

                        For i As Integer = 0 To RGcnt - 1
                            If aryPrecipValue(rainDate - 1, i) >= 0 Then
                                dist = (x - RainGauge(i).Pos.X) * (x - RainGauge(i).Pos.X) + _
                                (y - RainGauge(i).Pos.Y) * (y - RainGauge(i).Pos.Y)
                                ' A cell centre exactly on a gauge gives d² = 0 and an infinite
                                ' weight; such a centre lies in that gauge's cell, which is
                                ' overwritten with the gauge's reading below.
                                dist = 1 / dist
                                SUMdist += dist
                                SUMPD += dist * aryPrecipValue(rainDate - 1, i)
                            End If
                        Next i

                        ' SUMdist is 0 only when no gauge had a usable reading, and the cell then
                        ' gets 0 rather than a division by zero.
                        If SUMdist > 0 Then
                            grdPrecip(c + r * Gridinfo.ncols) = SUMPD / SUMdist
                        Else
                            grdPrecip(c + r * Gridinfo.ncols) = 0
                        End If
                    End If
                Next c
            Next r

            ' After the sweep, each cell that holds a gauge is overwritten with that gauge's own
            ' reading for this step. A gauge outside the grid holds no cell.
            For i As Integer = 0 To RGcnt - 1
                If Gridxy2cr(RainGauge(i).Pos.X, RainGauge(i).Pos.Y, cTemp(i), rTemp(i)) > 0 Then
                    grdPrecip(cTemp(i) - 1 + (rTemp(i) - 1) * Gridinfo.ncols) = aryPrecipValue(rainDate - 1, i)
                End If
            Next
            nowRaster.Import(grdPrecip)
            nowRaster.Export(SavePath + Format(rainDate, "00#") + ".asc")

            Application.DoEvents()

        Next rainDate


    End Sub

    ''' <summary>
    ''' Gives the centre of 1-based column c and row r, with rows counted from the top. For cellsize
    ''' 100, corner (0, 0) and 10 rows, cell (1, 1) gives x = 50 and y = 100 × 9.5 = 950.
    ''' Out-of-range input sets x and y to 0 and returns -1.
    ''' </summary>
    Private Function Gridcr2xy(ByVal c As Integer, ByVal r As Integer, ByRef x As Double, ByRef y As Double)
        If c < 1 Or r < 1 Or _
                c > Gridinfo.ncols Or r > Gridinfo.nrows Then

            x = 0
            y = 0
            Return -1
        End If

        x = Gridinfo.cellsize * (c - 0.5) + Gridinfo.xllcorner
        y = Gridinfo.cellsize * (Gridinfo.nrows - r + 0.5) + Gridinfo.yllcorner
        Return 1
    End Function

    ''' <summary>
    ''' Inverse of Gridcr2xy: the point (50, 950) on the same grid gives c = Int(0.5) + 1 = 1 and r
    ''' = 10 - Int(9.5) = 1. A point on the top edge gives r = 0 and is rejected. VB's Int rounds
    ''' toward minus infinity, so a point just left of the grid gives c = 0, not 1.
    ''' </summary>
    Private Function Gridxy2cr(ByVal x As Double, ByVal y As Double, ByRef c As Integer, ByRef r As Integer) As Integer
        ' Int truncates the offset to the cell that holds the point before the 1-based shift.
        c = Int((x - Gridinfo.xllcorner) / Gridinfo.cellsize) + 1
        r = Gridinfo.nrows - Int((y - Gridinfo.yllcorner) / Gridinfo.cellsize)
        If c < 1 Or r < 1 Or c > Gridinfo.ncols Or r > Gridinfo.nrows Then
            c = 0
            r = 0
            Return -1
        End If
        Return 1
    End Function

    ''' <summary>
    ''' Fills twelve colours that run from cyan through blue to magenta, the same count as the
    ''' twelve break values of RainValueRamp.
    ''' </summary>
    Public Sub RainColorRamp(ByRef rColorRamp() As System.Drawing.Color)
        ' ReDim with upper bound 11 replaces whatever array the caller passed in.
        ReDim rColorRamp(11)
        rColorRamp(0) = Color.FromArgb(0, 245, 245)
        rColorRamp(1) = Color.FromArgb(45, 200, 247)
        rColorRamp(2) = Color.FromArgb(54, 145, 247)
        rColorRamp(3) = Color.FromArgb(54, 116, 247)
        rColorRamp(4) = Color.FromArgb(47, 77, 247)
        rColorRamp(5) = Color.FromArgb(27, 34, 245)
        rColorRamp(6) = Color.FromArgb(49, 0, 245)
        rColorRamp(7) = Color.FromArgb(98, 0, 245)
        rColorRamp(8) = Color.FromArgb(135, 0, 245)
        rColorRamp(9) = Color.FromArgb(171, 0, 245)
        rColorRamp(10) = Color.FromArgb(208, 0, 245)
        rColorRamp(11) = Color.FromArgb(245, 0, 245)
    End Sub

    ''' <summary>
    ''' Fills twelve rising rainfall break values from 0 to 170.
    ''' </summary>
    Public Sub RainValueRamp(ByRef rValueRamp() As Single)
        ReDim rValueRamp(11)
        rValueRamp(0) = 0
        rValueRamp(0) = 0
        rValueRamp(1) = 2
        rValueRamp(2) = 5
        rValueRamp(3) = 10
        rValueRamp(4) = 15
        rValueRamp(5) = 23
        rValueRamp(6) = 30
        rValueRamp(7) = 50
        rValueRamp(8) = 70
        rValueRamp(9) = 105
        rValueRamp(10) = 140
        rValueRamp(11) = 170
    End Sub

    ''' <summary>
    ''' Loads the configuration through CFilesConfig and checks that the workspace folder and each
    ''' listed data, parameter, discharge and rain file exists. Every missing item appends a line
    ''' under its section header in errMessage and adds one to the returned count, and errMessage is
    ''' appended to rather than cleared. An exception stops the checks and returns the count so far.
    ''' A count of 0 means every check passed.
    ''' </summary>
    Public Function ConfigValidate(ByVal FileConfig As String, Optional ByRef errMessage As String = Nothing) As Integer


        Dim secLine As String = vbCrLf + "-----------------------------------------" + vbCrLf + "-----------------------------------------" + vbCrLf
        Dim secLine1 As String = vbCrLf + "-----------------------" + vbCrLf
        Dim fCfg As CFilesConfig
        Dim Err As Integer = 0
        fCfg = New CFilesConfig
        Try

            With fCfg

                .filename = FileConfig
                .LoadConfig()
                errMessage += secLine + "工作目录检测" + secLine1
                If Not IO.Directory.Exists(.WorkSpace) Then
                    errMessage += "工作目录不存在" + vbCrLf
                    Err += 1
                End If

                errMessage += secLine + "子流域数据检测" + secLine1
                If Not IO.File.Exists(.dataSubbasin) Then
                    errMessage += "子流域文件不存在" + vbCrLf
                    Err += 1
                End If

                errMessage += secLine + "河道数据检测" + secLine1
                If Not IO.File.Exists(.paramRiverNet) Then
                    errMessage += "河道单元文件不存在" + vbCrLf
                    Err += 1
                End If

                If Not IO.File.Exists(.paramRiverBottomWidth) Then
                    errMessage += "河道底宽参数文件不存在" + vbCrLf
                    Err += 1
                End If

                If Not IO.File.Exists(.paramRiverBottomSlope) Then
                    errMessage += "河道底坡参数文件不存在" + vbCrLf
                    Err += 1
                End If

                If Not IO.File.Exists(.paramRiverSideSlope) Then
                    errMessage += "河道边坡参数文件不存在" + vbCrLf
                    Err += 1
                End If

                If Not IO.File.Exists(.paramManning) Then
                    errMessage += "河道曼宁系数文件不存在" + vbCrLf
                    Err += 1
                End If
                errMessage += secLine + "土壤数据检测" + secLine1
                If Not IO.File.Exists(.dataSoilType) Then
                    errMessage += "土壤类型数据文件不存在" + vbCrLf
                    Err += 1
                End If
                If Not IO.File.Exists(.grdSoil_Zs) Then
                    errMessage += STPropCnName(2) + "文件不存在" + vbCrLf
                    Err += 1
                End If
                If Not IO.File.Exists(.grdSoil_Csat) Then
                    errMessage += STPropCnName(3) + "文件不存在" + vbCrLf
                    Err += 1
                End If
                If Not IO.File.Exists(.grdSoil_Cfc) Then
                    errMessage += STPropCnName(4) + "文件不存在" + vbCrLf
                    Err += 1
                End If
                If Not IO.File.Exists(.grdSoil_Ks) Then
                    errMessage += STPropCnName(5) + "文件不存在" + vbCrLf
                    Err += 1
                End If
                If Not IO.File.Exists(.grdSoil_b) Then
                    errMessage += STPropCnName(6) + "文件不存在" + vbCrLf
                    Err += 1
                End If

                errMessage += secLine + "土地利用数据检测" + secLine1
                If Not IO.File.Exists(.dataLanduse) Then
                    errMessage += "土地利用数据文件不存在" + vbCrLf
                    Err += 1
                End If
                If Not IO.File.Exists(.grdLanduse_Fper) Then
                    errMessage += LUPropCnName(2) + "文件不存在" + vbCrLf
                    Err += 1
                End If
                If Not IO.File.Exists(.grdLanduse_Iu) Then
                    errMessage += LUPropCnName(3) + "文件不存在" + vbCrLf
                    Err += 1
                End If

                If Not IO.File.Exists(.grdLanduse_LAI) Then
                    errMessage += LUPropCnName(4) + "文件不存在" + vbCrLf
                    Err += 1
                End If
                If Not IO.File.Exists(.grdLanduse_v) Then
                    errMessage += LUPropCnName(5) + "文件不存在" + vbCrLf
                    Err += 1
                End If
                If Not IO.File.Exists(.grdLanduse_n) Then
                    errMessage += LUPropCnName(6) + "文件不存在" + vbCrLf
                    Err += 1
                End If
                errMessage += secLine + "单元类型检测" + secLine1
                If Not IO.File.Exists(.paramSlope) Then
                    errMessage += "坡度文件不存在" + vbCrLf
                    Err += 1
                End If
                If Not IO.File.Exists(.paramFlowDirection) Then
                    errMessage += "流向数据文件不存在" + vbCrLf
                    Err += 1
                End If
                If Not IO.File.Exists(.paramCellType) Then
                    errMessage += "单元类型文件不存在" + vbCrLf
                    Err += 1
                End If
                errMessage += secLine + "实测流量数据检测" + secLine1
                If Not IO.File.Exists(.ObsDischarge) Then
                    errMessage += "出口实测流量数据文件不存在" + vbCrLf
                    Err += 1
                End If
                errMessage += secLine + "雨量插值数据检测" + secLine1
                ' One interpolated rain file is expected for each of the RnCountOfTimes steps, and
                ' each missing one is counted.
                For rainCount As Integer = 0 To .RnCountOfTimes - 1
                    If Not IO.File.Exists(.RnValues(rainCount)) Then
                        errMessage += "雨量插值数据" + .RnValues(rainCount) + "文件不存在" + vbCrLf
                        Err += 1
                    End If

                Next
                errMessage += secLine + "模型设置检测" + secLine1

                ' An Accum_Num of 0 counts as a setting that was never made.
                If .Accum_Num = 0 Then
                    errMessage += "汇流面积未设置" + vbCrLf
                    Err += 1
                End If
                errMessage += secLine + "输出设置检测" + secLine1
                ' A missing output folder is created here and does not add to the count.
                If Not IO.Directory.Exists(strWrkFol + "\" + .FolderOfResult) Then
                    IO.Directory.CreateDirectory(strWrkFol + "\" + SimulationFolder)
                End If
                If .simuDischarge = Nothing Then
                    errMessage += "出口模拟流量存储路径未设置" + vbCrLf
                    Err += 1
                End If

            End With
        Catch ex As Exception

        End Try
        fCfg = Nothing
        Return Err
    End Function

End Module
