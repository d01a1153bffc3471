Imports Mono.Data.Sqlite
Imports IAccSqliteInterFace

''' <summary>
''' The local database: three SQLite files in one folder. Goods/master data (销售, Smartcp, Sqlite, Demo,
''' DownLoad), the sales store (Xs, NY, IDENTITY_INSERT, _SetInsert, Sync) and the outbox of records still
''' to be uploaded ([Shared], _UpLoadInsert, Unsync). SetMode picks the store; it stays until the next SetMode.
''' A call made without Open opens the store for that call only.
''' </summary>
Public Class DbFactory
    Public Enum DbType
        Sqlite
        SqlServer
    End Enum

    Private ReadOnly _Files As String()
    Private _Store As Integer
    Private _Conn As SqliteConnection

    Public ReadOnly Property meType As DbType = DbType.Sqlite
    ''' <summary>Folder of the store files.</summary>
    Public ReadOnly Property Path As String
    ''' <summary>File name of the store the current mode uses.</summary>
    Public ReadOnly Property DbName As String
        Get
            Return _Files(_Store)
        End Get
    End Property

    ''' <summary>A store file that is missing is created from the schema file (statements separated by ';').</summary>
    Public Sub New(sPath As String, sGoods As String, sSales As String, sOutbox As String, sSchemaFile As String)
        Path = sPath
        _Files = {sGoods, sSales, sOutbox}
        IO.Directory.CreateDirectory(sPath)
        For _Store = 2 To 0 Step -1
            If Not CheckDbisExists() Then
                Dim sSchema = IO.File.ReadAllText(sSchemaFile)
                RunSqlIud(sSchema)
            End If
        Next
        _Store = 0
    End Sub

    Public Sub SetMode(eMode As E_SetMode)
        Dim n As Integer
        Select Case eMode
            Case E_SetMode.Xs, E_SetMode.NY, E_SetMode.IDENTITY_INSERT, E_SetMode._SetInsert, E_SetMode.Sync
                n = 1
            Case E_SetMode.Shared, E_SetMode._UpLoadInsert, E_SetMode.Unsync
                n = 2
            Case Else
                n = 0
        End Select
        If n <> _Store Then Close()
        _Store = n
    End Sub

    Public Sub Open()
        If _Conn IsNot Nothing Then Return
        _Conn = New SqliteConnection("Data Source=" & IO.Path.Combine(Path, DbName) & ";Version=3")
        _Conn.Open()
    End Sub

    Public Sub Close()
        If _Conn Is Nothing Then Return
        _Conn.Dispose()
        _Conn = Nothing
    End Sub

    Public Function CheckDbisExists() As Boolean
        Return IO.File.Exists(IO.Path.Combine(Path, DbName))
    End Function

    Public Function CheckTableExist(sTable As String) As Boolean
        Return Use(Function(c)
                       Using cmd As New SqliteCommand("select count(*) from sqlite_master where type='table' and name=@n collate nocase", c)
                           cmd.Parameters.AddWithValue("@n", sTable)
                           Return CLng(cmd.ExecuteScalar()) > 0
                       End Using
                   End Function)
    End Function

    Public Function GetDataTable(sSql As String, sTableName As String) As DataTable
        Return getDataSet(sSql, {sTableName}).Tables(0)
    End Function

    ''' <summary>Runs the ';'-separated statements; result i is named sTableNames(i).</summary>
    Public Function getDataSet(sSql As String, sTableNames As String()) As DataSet
        Return Use(Function(c)
                       Dim ds As New DataSet
                       Using a As New SqliteDataAdapter(sSql, c)
                           a.Fill(ds)
                       End Using
                       For i = 0 To ds.Tables.Count - 1
                           ds.Tables(i).TableName = sTableNames(i)
                       Next
                       Return ds
                   End Function)
    End Function

    ''' <summary>First column of the first row as text; "" when there is no row. sMode "V" = value.</summary>
    Public Function RunOneOne(sSql As String, sMode As String) As String
        Return Use(Function(c)
                       Using cmd As New SqliteCommand(sSql, c)
                           Dim o = cmd.ExecuteScalar()
                           Return If(o Is Nothing, "", o.ToString)
                       End Using
                   End Function)
    End Function

    Public Function CreateRunSqlTable() As DataTable
        Dim t As New DataTable("RunSql")
        t.Columns.Add("runsql", GetType(String))
        Return t
    End Function

    Public Sub RunSqlIud(sSql As String)
        Use(Function(c) Exec(sSql, c, Nothing))
    End Sub

    ''' <summary>Runs every row's runsql in one transaction: all or nothing.</summary>
    Public Function RunSqlMore(dTable As DataTable) As Boolean
        Return Use(Function(c)
                       Using tr = c.BeginTransaction()
                           For Each r As DataRow In dTable.Rows
                               Exec(r("runsql").ToString, c, tr)
                           Next
                           tr.Commit()
                       End Using
                       Return True
                   End Function)
    End Function

    ''' <summary>The code writes the tokens 'CHGDATE' and 'CHGTIME' for the moment of writing; they are bound here.</summary>
    Private Function Exec(sSql As String, c As SqliteConnection, tr As SqliteTransaction) As Integer
        Using cmd As New SqliteCommand(sSql.Replace("'CHGDATE'", "@chgdate").Replace("'CHGTIME'", "@chgtime"), c, tr)
            cmd.Parameters.AddWithValue("@chgdate", Format(Now, "yyyy-MM-dd"))
            cmd.Parameters.AddWithValue("@chgtime", Format(Now, "HH:mm:ss"))
            Return cmd.ExecuteNonQuery()
        End Using
    End Function

    Private Function Use(Of T)(f As Func(Of SqliteConnection, T)) As T
        Dim bOwn = _Conn Is Nothing
        Open()
        Try
            Return f(_Conn)
        Finally
            If bOwn Then Close()
        End Try
    End Function
End Class
