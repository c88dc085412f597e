' Shared enums that name forms, ESRI database kinds and schema names used across the utilities.
Imports System
Imports System.Runtime.InteropServices

''' <summary>
''' The fixed Guid keeps this enum's COM identity stable, since it is visible to COM.
''' </summary>
<ComVisible(True), Guid("FA95C4B7-5523-4F63-AF33-BA7CAD24549C")> _
Public Enum enhd_Form
  None
  BuildFlow_BuildFlowTable
  NetworkBuilder_BuildNetwork
  NHDGeodatabase_Status
  NHDMerge_Merge
  NHDMerge_ProgressStats
  NHDMerge_SdeLoader
  NHDMerge_StartUp
  NHDMValues_MValues
  GDB2Shp_GDB2Shp
  Shp2GDB_Shp2GDB
  Shp2GDB_GetInstallFolders
  XML2GDB_XML2GDB
  XMLExtract_XMLExtract
End Enum

''' <summary>
''' Members start at 1, so an uninitialized variable of this type holds 0, which matches no named
''' member.
''' </summary>
Public Enum eusgs_ESRIDatabaseType
  None = 1
  FileGeodatabase = 2
  PersonalGeodatabase = 3
  Raster = 4
  Shapefile = 5
  ArcInfo = 6
End Enum

Public Enum eusgs_Name
  None = 0
  Direction = 1
  Hydrography = 2
  From_Permanent_Identifier = 3
  To_Permanent_Identifier = 4
  NHDProcessingParameters = 5
  PARAMETERNAME = 6
  PARAMETERVALUE = 7
  Permanent_Identifier = 8
  WBD = 9
  WBDSchemaVersion = 10
End Enum
