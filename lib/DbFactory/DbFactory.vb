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
    Public Sub New(ByVal sPath As String, ByVal sGoods As String, ByVal sSales As String, ByVal sOutbox As String, ByVal sSchemaFile As String)
        Dim sSchema As String
        Path = sPath
        _Files = {sGoods, sSales, sOutbox}
        IO.Directory.CreateDirectory(sPath)
        For _Store = 2 To 0 Step -1
            If Not CheckDbisExists() Then
                sSchema = IO.File.ReadAllText(sSchemaFile)
                RunSqlIud(sSchema)
            End If
        Next
        _Store = 0
    End Sub

    Public Sub SetMode(ByVal eMode As E_SetMode)
        Dim nStore As Integer
        Select Case eMode
            Case E_SetMode.Xs, E_SetMode.NY, E_SetMode.IDENTITY_INSERT, E_SetMode._SetInsert, E_SetMode.Sync
                nStore = 1
            Case E_SetMode.Shared, E_SetMode._UpLoadInsert, E_SetMode.Unsync
                nStore = 2
            Case Else
                nStore = 0
        End Select
        If nStore <> _Store Then Close()
        _Store = nStore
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

    Public Function CheckTableExist(ByVal sTable As String) As Boolean
        Dim dOwn As Boolean = OpenOwn()
        Try
            Using oCmd As New SqliteCommand("select count(*) from sqlite_master where type='table' and name=@n collate nocase", _Conn)
                oCmd.Parameters.AddWithValue("@n", sTable)
                Return CLng(oCmd.ExecuteScalar()) > 0
            End Using
        Finally
            If dOwn Then Close()
        End Try
    End Function

    Public Function GetDataTable(ByVal sSql As String, ByVal sTableName As String) As DataTable
        Return getDataSet(sSql, {sTableName}).Tables(0)
    End Function

    ''' <summary>Runs the ';'-separated statements; result i is named sTableNames(i).</summary>
    Public Function getDataSet(ByVal sSql As String, ByVal sTableNames As String()) As DataSet
        Dim dOwn As Boolean = OpenOwn()
        Dim dSet As New DataSet
        Try
            Using oAdapter As New SqliteDataAdapter(sSql, _Conn)
                oAdapter.Fill(dSet)
            End Using
            For i As Integer = 0 To dSet.Tables.Count - 1
                dSet.Tables(i).TableName = sTableNames(i)
            Next
            Return dSet
        Finally
            If dOwn Then Close()
        End Try
    End Function

    ''' <summary>First column of the first row as text; "" when there is no row. sMode "V" = value.</summary>
    Public Function RunOneOne(ByVal sSql As String, ByVal sMode As String) As String
        Dim dOwn As Boolean = OpenOwn()
        Dim oValue As Object
        Try
            Using oCmd As New SqliteCommand(sSql, _Conn)
                oValue = oCmd.ExecuteScalar()
                If oValue Is Nothing Then Return ""
                Return oValue.ToString
            End Using
        Finally
            If dOwn Then Close()
        End Try
    End Function

    Public Function CreateRunSqlTable() As DataTable
        Dim dTable As New DataTable("RunSql")
        dTable.Columns.Add("runsql", GetType(String))
        Return dTable
    End Function

    Public Sub RunSqlIud(ByVal sSql As String)
        Dim dOwn As Boolean = OpenOwn()
        Try
            Exec(sSql, _Conn, Nothing)
        Finally
            If dOwn Then Close()
        End Try
    End Sub

    ''' <summary>Runs every row's runsql in one transaction: all or nothing.</summary>
    Public Function RunSqlMore(ByVal dTable As DataTable) As Boolean
        Dim dOwn As Boolean = OpenOwn()
        Try
            Using oTrans As SqliteTransaction = _Conn.BeginTransaction()
                For Each dRow As DataRow In dTable.Rows
                    Exec(dRow("runsql").ToString, _Conn, oTrans)
                Next
                oTrans.Commit()
            End Using
            Return True
        Finally
            If dOwn Then Close()
        End Try
    End Function

    ''' <summary>The code writes the tokens 'CHGDATE' and 'CHGTIME' for the moment of writing; they are bound here.</summary>
    Private Function Exec(ByVal sSql As String, ByVal oConn As SqliteConnection, ByVal oTrans As SqliteTransaction) As Integer
        Using oCmd As New SqliteCommand(sSql.Replace("'CHGDATE'", "@chgdate").Replace("'CHGTIME'", "@chgtime"), oConn, oTrans)
            oCmd.Parameters.AddWithValue("@chgdate", Format(Now, "yyyy-MM-dd"))
            oCmd.Parameters.AddWithValue("@chgtime", Format(Now, "HH:mm:ss"))
            Return oCmd.ExecuteNonQuery()
        End Using
    End Function

    ''' <summary>Opens the store when it is not open yet; True when it was opened here, and the caller then closes it.</summary>
    Private Function OpenOwn() As Boolean
        Dim dOwn As Boolean = _Conn Is Nothing
        Open()
        Return dOwn
    End Function
End Class
