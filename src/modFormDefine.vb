''' <summary>
''' Holds one shared reference per form of the program so any code can reach the same instance; each
''' stays Nothing until something assigns it.
''' </summary>
Module modFormDefine
    Public frmRivProp As frmRivProperty
    Public frmSens As frmSensity
    Public frmRltGrd As frmResultGrid
    Public frmFldSimula As frmFloodSimulate
    Public frmModSet As frmModelSetting
    Public frmSetResCell As FrmSetResCell_Threshold
    Public frmSetRiv As FrmSetRiverSection
    Public frmInitParam As frmInitParameters
    Public frmImpPro As frmImpProperty
    Public frmErrInfo As frmErrorInfomation
    Public frmSChart As frmSensChart
End Module
