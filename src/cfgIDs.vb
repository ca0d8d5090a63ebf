''' <summary>
''' IDs of the rows in a task file's [cfg] table, as FormCreates.taskCreateFiles writes them and
''' theMyPros.readTasksConfig reads them.
''' </summary>
Public Enum cfgIDs
    SourceType = 10
    SourceFiles = 11
    SourceLatLng = 12
    TableName = 13
    sqlServer = 14
    sqlDatabase = 15
    sqlUID = 16
    GeoType = 20
    GeoMaps = 21
    ExportLatLng = 22
    AddressInts = 30
    AddressOutA = 31
    AddressOutB = 32
    Configs = 100
End Enum
