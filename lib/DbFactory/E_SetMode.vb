Namespace Global.IAccSqliteInterFace
    ''' <summary>Mode passed to DbFactory.SetMode; it picks the store the following calls use.</summary>
    Public Enum E_SetMode
        销售
        Smartcp
        Sqlite
        Demo
        DownLoad
        Xs
        NY
        IDENTITY_INSERT
        _SetInsert
        Sync
        [Shared]
        _UpLoadInsert
        Unsync
    End Enum
End Namespace
