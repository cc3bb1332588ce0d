' Wraps one shared SQLite connection and offers helpers that run statements, fill tables and
' datasets, read schema information, insert rows and edit rows through data adapters. Most query
' helpers open the connection only if it is closed, note this in a local flag, and close it again
' afterwards, so a caller who holds the connection open keeps it open across several calls. A key
' given to ConnectionOpen marks who owns an explicit open, and only a ConnectionClose with an
' equal key (or a forced one) shuts it. While a transaction from BeginTrans exists, every command
' built here is attached to it. Inserts run AddNew, AddData, AddUpdate (or the AddLoop variants),
' and edits run EditTable then EditTableUpdate; each keeps its command, adapter and table in
' fields between these calls.
Imports System.Globalization
Imports System.Threading

Imports System.Data.SQLite
''' <summary>
''' Implements IDisposable so that an owned connection is force-closed and disposed, while a
''' connection handed in through SetCon is left alone.
''' </summary>
Public Class ClassHandleDatabase
    Implements IDisposable
    ''' <summary>
    ''' Guards Dispose(Boolean) so its cleanup runs at most once; it is set even when disposing is
    ''' False.
    ''' </summary>
    Protected disposed As Boolean = False
    '管理用オブジェクト----------------------------------------------
    Private WithEvents con As New SQLiteConnection()     '接続用コネクション

    'OPEN、CLOSE-----------------------------------------------------
    Private msPath As String
    'ADD-------------------------------------------------------------
    Private mAddCommand As SQLiteCommand               'SQLiteCommand
    ''' <summary>
    ''' Non-Nothing while an add session is open; AddNew tests this field to decide whether to build
    ''' a new session or reuse the current one.
    ''' </summary>
    Private mAddAdapter As SQLiteDataAdapter           'SQLiteDataAdapter
    Private mAddTable As DataTable                 'DataTable
    Private mAddRow As DataRow                     'DataRow
    ''' <summary>
    ''' Table of the current add session; AddNew compares a new name against it to decide whether to
    ''' discard the session.
    ''' </summary>
    Private msAddTableName As String                'Addテーブル名
    ''' <summary>
    ''' True only when an add session opened the connection itself, so the Add finishing methods
    ''' close it only in that case.
    ''' </summary>
    Private mbAddOpenCon As Boolean                 'Add処理にてコネクションをOpen
    ''' <summary>
    ''' While True, AddUpdate only appends rows to mAddTable without writing them; AddLoopEnd writes
    ''' them all at once.
    ''' </summary>
    Private mbAddLoopBegin As Boolean               'ループ追加処理中(AddLoopBeginをコール)

    'EDIT------------------------------------------------------------
    Private mEditCommand As SQLiteCommand              'SQLiteCommand
    ''' <summary>
    ''' Edit session objects are created by EditTable and disposed by EditTableUpdate or by a forced
    ''' ConnectionClose.
    ''' </summary>
    Private mEditAdapter As SQLiteDataAdapter          'SQLiteDataAdapter
    Private mEditTable As DataTable                    'DataTable
    Private mbEditOpenCon As Boolean                'EditTable処理にてコネクションをOpen
    ''' <summary>
    ''' The single active transaction; commands built while it is non-Nothing join it.
    ''' </summary>
    Private mSQLiteTransaction As SQLiteTransaction ' SqlTransaction
    ''' <summary>
    ''' True when BeginTrans had to open the connection, so CommitTrans and Rollback close it again
    ''' afterwards.
    ''' </summary>
    Private mbTransactionOpenCon As Boolean         'トランザクション処理にてコネクションをOpen

    'エラー------------------------------------------------------------
    Private mvConnectionCloseKey As Object
    ''' <summary>
    ''' Set only by the Catch in SetConnectionPath; query and update failures elsewhere do not reach
    ''' these fields.
    ''' </summary>
    Private mlLastErrNumber As Integer
    Private msLastErrDescription As String = ""

    'DB OpenMode--------------------------------------------------------
    Enum enumDbOpenMode
        ''' <summary>
        ''' SetConnectionPath reacts only to eReadOnly (it adds Read Only=True); the other values
        ''' are stored in meDbOpenMode but do not change the connection string.
        ''' </summary>
        eUnknown = 0
        eReadOnly = 1
        eWriteOnly = 2
        eReadWrite = 3
        eShareDenyRead = 4
        eShareDenyWrite = 8
        eShareExclusive = 12
        eShareDenyNone = 16
    End Enum
    ''' <summary>
    ''' The default is not eReadOnly, so the connection string gets no read-only flag unless
    ''' ConnectionMode is changed.
    ''' </summary>
    Private meDbOpenMode As enumDbOpenMode = enumDbOpenMode.eShareDenyNone   'デフォルト:eShareDenyNone
    ''' <summary>
    ''' Set by SetCon; when True, Dispose neither closes nor disposes con because the connection
    ''' belongs to someone else.
    ''' </summary>
    Private mbNotCloseConnection As Boolean     'コントロールにコネクションをセットした場合、このオブジェクトではCLOSEしない

    'データベースのパス----------------------------------------------
    Public Property ConnectionPath() As String
        Get
            Return msPath
        End Get
        Set(ByVal Value As String)
            msPath = Value
            ' Setting the path rebuilds the connection string at once, which also closes the
            ' connection if it was open.
            SetConnectionPath()
        End Set
    End Property
    'データベースのオープンモード------------------------------------
    Public Property ConnectionMode() As enumDbOpenMode
        Get
            Return meDbOpenMode
        End Get
        Set(ByVal Value As enumDbOpenMode)
            meDbOpenMode = Value
            ' The mode takes effect only by rebuilding the connection string, so an open
            ' connection is closed here as well.
            If con IsNot Nothing Then
                SetConnectionPath()
            End If
        End Set
    End Property
    Private Sub SetConnectionPath()
        Try
            If con Is Nothing Then
                con = New SQLiteConnection()
            End If
            ' ADO.NET refuses to change ConnectionString on an open connection, so the connection
            ' is closed before the new string is assigned.
            If con.State = ConnectionState.Open Then
                con.Close()
            End If

            ' The path is wrapped in single quotes, for example msPath x.db gives Data
            ' Source='x.db';Version=3 before the password and mode parts are appended.
            Dim sw As String = "Data Source='" & msPath & "';Version=3"

            '旧バージョン2はPasswod=、バージョン3は、Password=
            Dim pa As String = "Pa"
            Dim rd As String = "rd"

            '共通DBのパスワード
            sw &= ";" & pa & "sswo" & rd & "=" & GetShortP()

            ' Only eReadOnly adds a keyword; every other mode leaves the string read-write.
            Select Case meDbOpenMode
                Case enumDbOpenMode.eReadOnly
                    sw = sw & ";Read Only=True"
            End Select

            ' Assigning does not open the connection; the next open picks up this string.
            con.ConnectionString = sw
        Catch
            ' On failure the error is kept for GetLastErrNumber and GetLastErrDescription and the
            ' connection is left closed.
            mlLastErrNumber = Err.Number
            msLastErrDescription = Err.Description
            Err.Clear()
            con.Close()
        End Try
    End Sub
    'データベースオープン(ConnectionOpen)：キー省略時は固定のキーで開く
    Public Sub ConnectionOpen()
        ' An empty string acts as the default key, so ConnectionOpen() pairs with
        ' ConnectionClose().
        ConnectionOpen("")
    End Sub
    Public Sub ConnectionOpen(ByVal vKey As Object)
        ConnectionOpen(vKey, False)
    End Sub
    ''' <summary>
    ''' Without bForce, nothing happens unless the connection is closed and no key is held; with
    ''' bForce the key is always replaced. Example: ConnectionOpen("A") opens and stores "A";
    ''' ConnectionClose("B") then does nothing, while ConnectionClose("A") closes it.
    ''' </summary>
    Public Sub ConnectionOpen(ByVal vKey As Object, ByVal bForce As Boolean)
        '別のクラスがコネクションの設定を変更してからコールされることがあるため設定を行う
        If bForce = False Then
            ' An open connection is left untouched here, and its key is not replaced, so the first
            ' opener keeps ownership.
            If con.State <> ConnectionState.Open Then
                If mvConnectionCloseKey Is Nothing Then
                    ConnectionOpenProc()
                    mvConnectionCloseKey = vKey
                End If
            End If
        Else
            If con.State <> ConnectionState.Open Then
                ConnectionOpenProc()
            End If
            ' A forced open takes ownership even when the connection was already open, so the
            ' earlier key no longer closes it.
            mvConnectionCloseKey = vKey
        End If
    End Sub
    'オープン処理
    Private Sub ConnectionOpenProc()
        ' Open failures are suppressed, so callers must not assume the connection is open
        ' afterwards.
        On Error Resume Next
        con.Open()
        If con.State <> ConnectionState.Open Then
            Dim i As Integer = 0
            ' If the first Open fails, up to five more attempts follow, each with 100 ms sleeps
            ' before and after and a DoEvents so the UI keeps pumping messages; the worst case
            ' adds about one second.
            Do Until i >= 5
                Thread.Sleep(100)
                Application.DoEvents()
                con.Open()
                Thread.Sleep(100)
                If con.State = ConnectionState.Open Then
                    Exit Do
                End If
                i += 1
            Loop
        End If
        If Err.Number <> 0 Then
            Err.Clear()
        End If
    End Sub
    'データベースクローズ(ConnectionClose)：キー省略時は固定のキーで閉じる
    Public Sub ConnectionClose()
        ConnectionClose("")
    End Sub
    Public Sub ConnectionClose(ByVal vKey As Object)
        ConnectionClose(vKey, False)
    End Sub
    Public Sub ConnectionClose(ByVal vKey As Object, ByVal bForce As Boolean)
        ' Without bForce the connection is closed only for a matching key, tested with
        ' Object.Equals, so the key must be equal in value and type (a String "1" does not equal
        ' an Integer 1).
        On Error Resume Next
        If bForce = False Then
            If con.State <> ConnectionState.Closed Then
                If mvConnectionCloseKey IsNot Nothing Then
                    If mvConnectionCloseKey.Equals(vKey) = True Then
                        con.Close()
                        mvConnectionCloseKey = Nothing
                    End If
                End If
            End If
        Else
            ' A forced close rolls back any pending transaction rather than committing it, so
            ' uncommitted work is lost.
            If mSQLiteTransaction IsNot Nothing Then
                mSQLiteTransaction.Rollback()
                mSQLiteTransaction.Dispose()
                mSQLiteTransaction = Nothing
                mbTransactionOpenCon = False
            End If
            ' Add and edit session objects are dropped so that a later AddNew or EditTable starts
            ' fresh rather than using objects bound to the closed connection.
            If mAddTable IsNot Nothing Then
                mAddTable.Dispose()
                mAddTable = Nothing
            End If
            If mAddAdapter IsNot Nothing Then
                mAddAdapter.Dispose()
                mAddAdapter = Nothing
            End If
            If mAddCommand IsNot Nothing Then
                mAddCommand.Dispose()
                mAddCommand = Nothing
            End If
            If mEditAdapter IsNot Nothing Then
                mEditAdapter.Dispose()
                mEditAdapter = Nothing
            End If
            If mEditCommand IsNot Nothing Then
                mEditCommand.Dispose()
                mEditCommand = Nothing
            End If
            If mEditTable IsNot Nothing Then
                mEditTable.Clear()
                mEditTable.Dispose()
                mEditTable = Nothing
            End If
            If con IsNot Nothing Then
                If con.State <> ConnectionState.Closed Then
                    con.Close()
                End If
            End If
            ' The key is cleared so the next non-forced ConnectionOpen may open again.
            mvConnectionCloseKey = Nothing
        End If
        If Err.Number <> 0 Then
            Err.Clear()
        End If
    End Sub
    'コネクション破棄
    Public Sub ConnectionDispose()
        On Error Resume Next
        If con IsNot Nothing Then
            If con.State <> ConnectionState.Closed Then
                ' Pending transactions and sessions are discarded through the forced close before
                ' the connection is disposed; unlike Dispose, this ignores mbNotCloseConnection.
                ConnectionClose("", True)
            End If
            con.Dispose()
        End If
        If Err.Number <> 0 Then
            Err.Clear()
        End If
    End Sub

    'トランザクション開始
    Public Sub BeginTrans()
        ' Calling BeginTrans again rolls back the earlier transaction first, so nesting is not
        ' supported and earlier uncommitted work is discarded.
        If mSQLiteTransaction IsNot Nothing Then
            mSQLiteTransaction.Rollback()
            mSQLiteTransaction.Dispose()
            mSQLiteTransaction = Nothing
            mbTransactionOpenCon = False
        End If
        ' If the connection had to be opened here, the flag makes CommitTrans or Rollback close
        ' it, restoring the closed state.
        If con.State <> ConnectionState.Open Then
            ConnectionOpenProc()
            mbTransactionOpenCon = True
        End If
        mSQLiteTransaction = con.BeginTransaction()
    End Sub
    'トランザクションコミット
    Public Sub CommitTrans()
        ' Does nothing when no transaction is active.
        If mSQLiteTransaction IsNot Nothing Then
            mSQLiteTransaction.Commit()
            mSQLiteTransaction.Dispose()
            mSQLiteTransaction = Nothing
            If mbTransactionOpenCon = True Then
                con.Close()
            End If
            mbTransactionOpenCon = False
        End If
    End Sub
    'トランザクションロールバック
    Public Sub Rollback()
        ' Same cleanup as CommitTrans but discards the work; does nothing without a transaction.
        If mSQLiteTransaction IsNot Nothing Then
            mSQLiteTransaction.Rollback()
            mSQLiteTransaction.Dispose()
            mSQLiteTransaction = Nothing
            If mbTransactionOpenCon = True Then
                con.Close()
            End If
            mbTransactionOpenCon = False
        End If
    End Sub

    'クエリｰ実行--------------------------------------------------
    Public Sub Execute(ByVal sQuery As String)
        ' bCon records whether this call opened the connection, so only that case closes it again
        ' in Finally.
        Dim bCon As Boolean
        '状態がクローズされている場合はオープン
        If con.State <> ConnectionState.Open Then
            ConnectionOpenProc()
            bCon = True
        End If
        Try
            Using Cmd As New SQLiteCommand(sQuery, con)
                '抽出結果をテーブルに格納する
                Cmd.UpdatedRowSource() = UpdateRowSource.OutputParameters
                If mSQLiteTransaction IsNot Nothing Then
                    Cmd.Transaction = mSQLiteTransaction
                End If
                ' Exceptions from the statement reach the caller, while the Finally block still
                ' closes a connection opened here.
                Cmd.ExecuteNonQuery()
            End Using
        Finally
            'オープンした場合はクローズ
            If bCon = True Then
                con.Close()
            End If
        End Try
    End Sub

    'SQLiteDataAdapter作成
    Public Function DataAdapter(ByVal sQuery As String, ByRef newCon As SQLiteConnection) As SQLiteDataAdapter

        ' Returns an adapter whose select command uses the shared connection, which is left open;
        ' newCon receives that same connection so the caller can manage it.
        Dim Ada As New SQLiteDataAdapter()

        If con.State <> ConnectionState.Open Then
            ConnectionOpenProc()
        End If
        Dim Cmd As New SQLiteCommand()
        Cmd.Connection = con
        Cmd.CommandText = sQuery
        ' The adapter's command joins the current transaction, so it must be used before that
        ' transaction ends.
        If mSQLiteTransaction IsNot Nothing Then
            Cmd.Transaction = mSQLiteTransaction
        End If
        Ada.SelectCommand = Cmd
        newCon = con
        Return Ada
    End Function
    'データテーブル作成--------------------------------------------
    Public Function DataTable(ByVal sQuery As String) As DataTable
        Dim DaTa As New DataTable()
        ' Invariant culture keeps locale-sensitive operations on the table independent of the
        ' user's regional settings.
        DaTa.Locale = CultureInfo.InvariantCulture
        Dim bCon As Boolean

        ' With no connection string set, this returns Nothing instead of a table, so callers must
        ' test for Nothing.
        If con.ConnectionString.Length = 0 Then
            Return Nothing
        End If

        '状態がクローズされている場合はオープン
        If con.State <> ConnectionState.Open Then
            ConnectionOpenProc()
            bCon = True
        End If
        ' Up to ten attempts are made; success sets retry to -1 to leave the loop, each failure
        ' subtracts one, and after ten failures the table is returned as filled so far without
        ' raising.
        Dim retry As Integer = 10
        Do While retry > 0
            Using Cmd As New SQLiteCommand()
                Using Ada As New SQLiteDataAdapter()
                    Try
                        Cmd.Connection = con
                        Cmd.CommandText = sQuery
                        Cmd.CommandType = CommandType.Text
                        ' Each attempt may run for at most two seconds before the command times
                        ' out and counts as a failure.
                        Cmd.CommandTimeout = 2
                        If mSQLiteTransaction IsNot Nothing Then
                            Cmd.Transaction = mSQLiteTransaction
                        End If
                        Ada.SelectCommand = Cmd
                        Ada.Fill(DaTa)
                        ' A negative value ends the loop even though the decrement path would stop
                        ' at zero.
                        retry = -1
                    Catch ex2 As Exception When ex2.Message = "レコードは削除されています。"
                        retry -= 1
                        ' Outside a transaction the connection is reopened to reset its state;
                        ' inside one it is kept, since closing it would end the transaction.
                        If mSQLiteTransaction Is Nothing Then
                            con.Close()
                            ConnectionOpenProc()
                        End If
                        Continue Do
                    Catch ex As Exception
                        retry -= 1
                        If mSQLiteTransaction Is Nothing Then
                            con.Close()
                            ConnectionOpenProc()
                        End If
                        Continue Do
                    End Try
                End Using
            End Using
        Loop
        'オープンした場合はクローズ
        If bCon = True Then
            ' The connection is closed only if this call opened it, even after retries reopened
            ' it.
            con.Close()
        End If

        Return DaTa
    End Function
    'データセット作成
    Public Function DataSet(ByVal sQuery As String) As DataSet
        ' Errors are suppressed, so a failed query returns an empty DataSet rather than raising.
        On Error Resume Next
        Dim DaSe As New DataSet()

        DaSe.Locale = CultureInfo.InvariantCulture
        Dim bCon As Boolean

        '状態がクローズされている場合はオープン
        If con.State <> ConnectionState.Open Then
            ConnectionOpenProc()
            bCon = True
        End If
        Using Cmd As New SQLiteCommand()
            Using Ada As New SQLiteDataAdapter()
                Cmd.Connection = con
                Cmd.CommandText = sQuery
                If mSQLiteTransaction IsNot Nothing Then
                    Cmd.Transaction = mSQLiteTransaction
                End If
                Ada.SelectCommand = Cmd
                Ada.Fill(DaSe)
            End Using
        End Using
        'オープンした場合はクローズ
        If bCon = True Then
            con.Close()
        End If
        If Err.Number <> 0 Then
            Err.Clear()
        End If
        Return DaSe
    End Function

    'リーダーの作成
    Public Function ExecuteReader(ByVal sQuery As String) As SQLiteDataReader
        ' Errors are suppressed; if the command fails, Nothing is returned.
        On Error Resume Next
        Dim Rst As SQLiteDataReader = Nothing

        '状態がクローズされている場合はオープン
        If con.State <> ConnectionState.Open Then
            ConnectionOpenProc()
        End If
        Using Cmd As New SQLiteCommand()
            Cmd.Connection = con
            Cmd.CommandText = sQuery
            Cmd.CommandType = CommandType.TableDirect
            If mSQLiteTransaction IsNot Nothing Then
                Cmd.Transaction = mSQLiteTransaction
            End If
            ' CommandBehavior.CloseConnection ties the connection to the reader, so closing the
            ' reader also closes the shared connection, even if it was open before this call.
            Rst = Cmd.ExecuteReader(CommandBehavior.CloseConnection)
        End Using
        If Err.Number <> 0 Then
            Err.Clear()
        End If
        Return Rst
    End Function

    'スカラー値
    Public Function ExecuteScalarDecimal(ByVal sQuery As String) As Decimal
        ' On any failure the result stays 0, so a failed query and a real zero look the same.
        On Error Resume Next
        Dim ds As Decimal = 0
        Dim bCon As Boolean
        '状態がクローズされている場合はオープン
        If con.State <> ConnectionState.Open Then
            ConnectionOpenProc()
            bCon = True
        End If
        Using Cmd As New SQLiteCommand()
            Cmd.Connection = con
            Cmd.CommandText = sQuery
            Cmd.CommandType = CommandType.Text
            If mSQLiteTransaction IsNot Nothing Then
                Cmd.Transaction = mSQLiteTransaction
            End If
            ' The scalar is passed through ThatsNullNum before being stored as Decimal.
            ds = ThatsNullNum(Cmd.ExecuteScalar())
        End Using
        'オープンした場合はクローズ
        If bCon = True Then
            con.Close()
        End If
        If Err.Number <> 0 Then
            Err.Clear()
        End If
        Return ds
    End Function
    'スカラー値
    Public Function ExecuteScalarInteger(ByVal sQuery As String) As Integer
        ' Goes through the Decimal version, so a failed query also yields whatever ThatsNullInt
        ' gives for 0.
        Return ThatsNullInt(Me.ExecuteScalarDecimal(sQuery))
    End Function
    Public Function ExecuteScalarString(ByVal sQuery As String) As String
        On Error Resume Next
        ' On failure the result stays an empty string.
        Dim ds As String = ""
        Dim bCon As Boolean
        '状態がクローズされている場合はオープン
        If con.State <> ConnectionState.Open Then
            ConnectionOpenProc()
            bCon = True
        End If
        Using Cmd As New SQLiteCommand()
            Cmd.Connection = con
            Cmd.CommandText = sQuery
            Cmd.CommandType = CommandType.Text
            If mSQLiteTransaction IsNot Nothing Then
                Cmd.Transaction = mSQLiteTransaction
            End If
            ds = ThatsNull(Cmd.ExecuteScalar())
        End Using
        'オープンした場合はクローズ
        If bCon = True Then
            con.Close()
        End If
        If Err.Number <> 0 Then
            Err.Clear()
        End If
        Return ds
    End Function
    '指定されたテーブルが存在するか調べる
    Public Function IsExistTable(ByVal sTableName As String) As Boolean
        On Error Resume Next
        Dim bExistTable As Boolean
        Dim bCon As Boolean
        ' An empty name returns False without touching the connection.
        If Len(sTableName) > 0 Then
            '状態がクローズされている場合はオープン
            If con.State <> ConnectionState.Open Then
                ConnectionOpenProc()
                bCon = True
            End If

            ' Schema restrictions follow the order catalog, schema, table, type, so slot 2 narrows
            ' the Tables collection to this name.
            Dim vRestrictionValues(3) As String
            vRestrictionValues(2) = sTableName

            ' Names are compared in upper case, so "orders" matches a table named ORDERS.
            Using sco As DataTable = con.GetSchema("Tables", vRestrictionValues)
                For Each dr As DataRow In sco.Rows
                    '大文字小文字は無視
                    If ThatsNull(dr.Item("TABLE_NAME")).ToUpper(CultureInfo.CurrentCulture) = _
                                sTableName.ToUpper(CultureInfo.CurrentCulture) Then
                        bExistTable = True

                        Exit For
                    End If
                Next
            End Using

            'オープンした場合はクローズ
            If bCon = True Then
                con.Close()
            End If
        End If
        If Err.Number <> 0 Then
            Err.Clear()
        End If
        Return bExistTable
    End Function
    '指定されたフィールドが存在するか調べる
    Public Function IsExistDbField(ByVal sTableName As String, ByVal sFieldName As String) As Boolean
        On Error Resume Next
        Dim bExistFld As Boolean
        Dim bCon As Boolean

        ' IsExistTable opens and closes the connection on its own if needed; the column check
        ' below opens it again.
        If IsExistTable(sTableName) = True Then

            '状態がクローズされている場合はオープン
            If con.State <> ConnectionState.Open Then
                ConnectionOpenProc()
                bCon = True
            End If

            Dim vRestrictionValues(3) As String
            vRestrictionValues(2) = sTableName

            ' The Columns collection, restricted by table name, is scanned for a row whose table
            ' and column names both match, ignoring case.
            Using sco As DataTable = con.GetSchema("Columns", vRestrictionValues)
                For Each dr As DataRow In sco.Rows
                    '大文字小文字は無視
                    If ThatsNull(dr.Item("TABLE_NAME")).ToUpper(CultureInfo.CurrentCulture) = _
                                sTableName.ToUpper(CultureInfo.CurrentCulture) Then
                        If ThatsNull(dr.Item("COLUMN_NAME")).ToUpper(CultureInfo.CurrentCulture) = _
                                    sFieldName.ToUpper(CultureInfo.CurrentCulture) Then
                            bExistFld = True
                            Exit For
                        End If
                    End If
                Next
            End Using

            'オープンした場合はクローズ
            If bCon = True Then
                con.Close()
            End If
        End If
        If Err.Number <> 0 Then
            Err.Clear()
        End If
        Return bExistFld
    End Function

    'データベースのテーブル名を取得
    Public Function GetDbTableNames() As String()
        On Error Resume Next
        Dim sTable() As String
        Dim bCon As Boolean
        '状態がクローズされている場合はオープン
        If con.State <> ConnectionState.Open Then
            ConnectionOpenProc()
            bCon = True
        End If

        ' Without restrictions, every row of the Tables collection becomes one array element.
        Using sco As DataTable = con.GetSchema("Tables")
            If sco.Rows.Count > 0 Then
                ReDim sTable(sco.Rows.Count - 1)
                Dim i As Integer = 0
                For Each dr As DataRow In sco.Rows
                    sTable(i) = ThatsNull(dr.Item("TABLE_NAME"))
                    i += 1
                Next
            Else
                ' An empty database yields a one-element array holding "" rather than an empty
                ' array, so callers see Length 1.
                ReDim sTable(0)
                sTable(0) = ""
            End If
        End Using
        'オープンした場合はクローズ
        If bCon = True Then
            con.Close()
        End If
        If Err.Number <> 0 Then
            Err.Clear()
        End If
        Return sTable
    End Function
    'データベースのテーブルの数を取得
    Public Function GetDbTableCount() As Integer
        On Error Resume Next
        Dim nCnt As Integer
        Dim bCon As Boolean
        '状態がクローズされている場合はオープン
        If con.State <> ConnectionState.Open Then
            ConnectionOpenProc()
            bCon = True
        End If

        Using sco As DataTable = con.GetSchema("Tables")
            ' The count is the number of rows in the same Tables collection that GetDbTableNames
            ' lists.
            nCnt = sco.Rows.Count
        End Using
        'オープンした場合はクローズ
        If bCon = True Then
            con.Close()
        End If
        If Err.Number <> 0 Then
            Err.Clear()
        End If
        Return nCnt
    End Function
    'データベースのフィールド名を全て取得
    Public Function GetDbFieldNames(ByVal sTableName As String) As String()
        On Error Resume Next
        Dim sFld() As String
        Dim bCon As Boolean
        '状態がクローズされている場合はオープン
        If con.State <> ConnectionState.Open Then
            ConnectionOpenProc()
            bCon = True
        End If
        ' LIMIT 1 keeps the read small, while the result still carries every column; Caption
        ' defaults to the column name. The table name is inserted into the SQL as given, so it
        ' must be a valid identifier.
        Using da As DataTable = DataTable("SELECT * FROM " & sTableName & " LIMIT 1")
            If da.Columns.Count > 0 Then
                ReDim sFld(da.Columns.Count - 1)
                Dim i As Integer = 0
                For Each dr As DataColumn In da.Columns
                    sFld(i) = ThatsNull(dr.Caption)
                    i += 1
                Next
            Else
                ' As with table names, a result without columns gives a one-element array holding
                ' "".
                ReDim sFld(0)
                sFld(0) = ""
            End If
        End Using
        'オープンした場合はクローズ
        If bCon = True Then
            con.Close()
        End If
        If Err.Number <> 0 Then
            Err.Clear()
        End If
        Return sFld
    End Function
    'データベースのフィールド名を取得
    Public Function GetDbFieldName(ByVal sTableName As String, ByVal nIndex As Integer) As String
        On Error Resume Next
        Dim sFld As String = ""
        Dim bCon As Boolean
        If IsExistTable(sTableName) = True Then
            '状態がクローズされている場合はオープン
            If con.State <> ConnectionState.Open Then
                ConnectionOpenProc()
                bCon = True
            End If
            ' WHERE FALSE returns no rows but still the full column list.
            Using da As DataTable = DataTable("SELECT * FROM " & sTableName & " WHERE FALSE")
                ' Out-of-range indexes return "". Example: with three columns, index 2 gives the
                ' third name and index 3 gives "".
                If nIndex >= 0 And nIndex <= da.Columns.Count - 1 Then
                    sFld = ThatsNull(da.Columns(nIndex).Caption)
                End If
            End Using

            'オープンした場合はクローズ
            If bCon = True Then
                con.Close()
            End If
        End If
        If Err.Number <> 0 Then
            Err.Clear()
        End If
        Return sFld
    End Function
    'データベースのフィールド数を取得
    Public Function GetDbFieldCount(ByVal sTableName As String) As Integer
        On Error Resume Next
        Dim nCnt As Integer = 0
        Dim bCon As Boolean
        '状態がクローズされている場合はオープン
        If con.State <> ConnectionState.Open Then
            ConnectionOpenProc()
            bCon = True
        End If
        ' The count comes from the result columns of a LIMIT 1 query, not from the schema
        ' collection.
        Using da As DataTable = DataTable("SELECT * FROM " & sTableName & " LIMIT 1")
            nCnt = da.Columns.Count
        End Using
        'オープンした場合はクローズ
        If bCon = True Then
            con.Close()
        End If
        If Err.Number <> 0 Then
            Err.Clear()
        End If
        Return nCnt
    End Function
    '指定されたフィールドの情報を取得
    Public Function GetDbFieldInfo(ByVal sTableName As String, ByVal sFieldName As String, _
                                    ByRef FieldType As Integer, ByRef FieldNotNull As Boolean, _
                                    ByRef FieldMaxSize As Integer) As Boolean
        ' The ByRef outputs are assigned only when the field is found; otherwise they keep the
        ' caller's values and the function returns False.
        On Error Resume Next
        Dim bFound As Boolean
        Dim bCon As Boolean

        If IsExistTable(sTableName) = True Then

            '状態がクローズされている場合はオープン
            If con.State <> ConnectionState.Open Then
                ConnectionOpenProc()
                bCon = True
            End If
            Dim vRestrictionValues(3) As String
            vRestrictionValues(2) = sTableName

            Using sco As DataTable = con.GetSchema("Columns", vRestrictionValues)
                For Each dr As DataRow In sco.Rows
                    '大文字小文字は無視
                    If ThatsNull(dr.Item("TABLE_NAME")).ToUpper(CultureInfo.CurrentCulture) = _
                                sTableName.ToUpper(CultureInfo.CurrentCulture) Then
                        If ThatsNull(dr.Item("COLUMN_NAME")).ToUpper(CultureInfo.CurrentCulture) = _
                                    sFieldName.ToUpper(CultureInfo.CurrentCulture) Then

                            ' data_type from the Columns schema row is turned into text and then
                            ' into an Integer through ThatsNullInt.
                            FieldType = ThatsNullInt(dr.Item("data_type").ToString())
                            ' FieldNotNull is the negation of the IS_NULLABLE value read through
                            ' ThatsNullBln.
                            FieldNotNull = Not (ThatsNullBln(dr.Item("IS_NULLABLE"), False))
                            FieldMaxSize = ThatsNullInt(dr.Item("CHARACTER_MAXIMUM_LENGTH"))

                            bFound = True
                            Exit For
                        End If
                    End If
                Next
            End Using

            'オープンした場合はクローズ
            If bCon = True Then
                con.Close()
            End If
        End If
        If Err.Number <> 0 Then
            Err.Clear()
        End If
        Return bFound
    End Function

    '新規追加処理
    Public Sub AddNew(ByVal sTableName As String)
        ' Errors are suppressed, so a bad table name leaves the session without a usable row.
        On Error Resume Next
        If sTableName <> "" Then
            ' Asking for a different table than the current session disposes that session and ends
            ' loop mode; an empty name keeps the current session.
            If msAddTableName <> "" Then
                If msAddTableName <> sTableName Then
                    mAddTable.Dispose()
                    mAddTable = Nothing
                    mAddAdapter.Dispose()
                    mAddAdapter = Nothing
                    mAddCommand.Dispose()
                    mAddCommand = Nothing
                    mbAddLoopBegin = False
                End If
            End If
        End If
        ' A new session fills mAddTable from a LIMIT 1 query to get the column schema; at most one
        ' existing row is loaded, and it stays Unchanged so Update does not write it back.
        If mAddAdapter Is Nothing Then
            mAddCommand = New SQLiteCommand()
            mAddAdapter = New SQLiteDataAdapter()
            mAddTable = New DataTable()
            mAddTable.Locale = CultureInfo.InvariantCulture
            msAddTableName = sTableName
            '状態がクローズされている場合はオープン
            If con.State <> ConnectionState.Open Then
                ConnectionOpenProc()
                mbAddOpenCon = True
            End If
            mAddCommand.Connection = con
            mAddCommand.CommandText = "SELECT * FROM " & sTableName & " LIMIT 1"
            If mSQLiteTransaction IsNot Nothing Then
                mAddCommand.Transaction = mSQLiteTransaction
            End If
            mAddAdapter.SelectCommand = mAddCommand
            mAddAdapter.Fill(mAddTable)
            mAddRow = mAddTable.NewRow
        Else
            ' Reusing the session only creates another detached row with the same schema, which is
            ' how rows are added during loop mode.
            mAddRow = mAddTable.NewRow
        End If
        If Err.Number <> 0 Then
            Err.Clear()
        End If
    End Sub
    'データ追加処理(フィールド名より)
    Public Sub AddData(ByVal sFields As String, ByVal vData As Object)
        On Error Resume Next
        ' The row is detached until AddUpdate; an unknown column name is silently ignored because
        ' errors are suppressed.
        mAddRow.Item(sFields) = vData
        If Err.Number <> 0 Then
            Err.Clear()
        End If
    End Sub
    'データ追加処理(インデックスより)
    Public Sub AddData(ByVal lIndex As Integer, ByVal vData As Object)
        On Error Resume Next
        ' Same as the name-based overload but addresses the column by position in the table's
        ' schema.
        mAddRow.Item(lIndex) = vData
        If Err.Number <> 0 Then
            Err.Clear()
        End If
    End Sub
    '追加データ取得
    Public Function GetAddData(ByVal sFields As String) As Object
        On Error Resume Next
        ' Reads back the value currently set on the pending row.
        Return mAddRow.Item(sFields)
        If Err.Number <> 0 Then
            Err.Clear()
        End If
    End Function
    'テーブルを更新
    Public Sub AddUpdate()
        Dim oSQLiteCommandBuilder As SQLiteCommandBuilder = Nothing
        Try
            ' The pending row joins mAddTable as an Added row; in loop mode it waits there for
            ' AddLoopEnd.
            mAddTable.Rows.Add(mAddRow)
            If Me.mbAddLoopBegin = False Then
                ' The command builder derives the INSERT from the select command; the bracket
                ' quotes let column names with spaces or reserved words through.
                oSQLiteCommandBuilder = New SQLiteCommandBuilder(mAddAdapter)
                oSQLiteCommandBuilder.QuotePrefix = "["
                oSQLiteCommandBuilder.QuoteSuffix = "]"
                ' Update writes only rows whose state is Added, so the row loaded for the schema
                ' is not sent.
                mAddAdapter.Update(mAddTable)
                oSQLiteCommandBuilder.Dispose()
            End If
        Catch ex As Exception
        Finally
            ' Outside loop mode the session always ends here, even after a failure, which the
            ' empty Catch hides from the caller.
            If Me.mbAddLoopBegin = False Then
                mAddTable.Dispose()
                mAddTable = Nothing
                mAddAdapter.Dispose()
                mAddAdapter = Nothing
                mAddCommand.Dispose()
                mAddCommand = Nothing
                ' The connection is closed only if the add session opened it.
                If mbAddOpenCon Then
                    con.Close()
                End If
                mbAddOpenCon = False
                msAddTableName = ""
            End If
        End Try
    End Sub
    '追加キャンセル
    Public Sub AddCancel()
        On Error Resume Next
        ' The pending row is simply dropped, because it was never added to mAddTable.
        If mAddAdapter IsNot Nothing Then
            mAddTable.Dispose()
            mAddTable = Nothing
            mAddAdapter.Dispose()
            mAddAdapter = Nothing
            mAddCommand.Dispose()
            mAddCommand = Nothing
        End If
        If mbAddOpenCon = True Then
            con.Close()
        End If
        mbAddOpenCon = False
        msAddTableName = ""
        If Err.Number <> 0 Then
            Err.Clear()
        End If
    End Sub
    'ループ追加処理
    Public Sub AddLoopBegin(ByVal sTableName As String)
        ' Use as AddLoopBegin(t), then for each row AddNew(t), AddData and AddUpdate, then
        ' AddLoopEnd; the same table name keeps AddNew from discarding the session.
        On Error Resume Next
        mbAddLoopBegin = True
        mAddCommand = New SQLiteCommand()
        mAddAdapter = New SQLiteDataAdapter()
        mAddTable = New DataTable()
        mAddTable.Locale = CultureInfo.InvariantCulture
        msAddTableName = sTableName
        '状態がクローズされている場合はオープン
        If con.State <> ConnectionState.Open Then
            ConnectionOpenProc()
            mbAddOpenCon = True
        End If
        mAddCommand.Connection = con
        ' Unlike AddNew, every existing row of the table is loaded here, so memory use grows with
        ' the table size.
        mAddCommand.CommandText = "SELECT * FROM " & sTableName
        If mSQLiteTransaction IsNot Nothing Then
            mAddCommand.Transaction = mSQLiteTransaction
        End If
        mAddAdapter.SelectCommand = mAddCommand
        mAddAdapter.Fill(mAddTable)
        If Err.Number <> 0 Then
            Err.Clear()
        End If
    End Sub
    Public Sub AddLoopEnd()
        On Error Resume Next
        Dim oSQLiteCommandBuilder As SQLiteCommandBuilder = Nothing
        If mAddAdapter IsNot Nothing Then
            oSQLiteCommandBuilder = New SQLiteCommandBuilder(mAddAdapter)
            oSQLiteCommandBuilder.QuotePrefix = "["
            oSQLiteCommandBuilder.QuoteSuffix = "]"
            ' Selecting only Added rows sends the new rows and leaves the loaded existing rows
            ' untouched.
            mAddAdapter.Update(mAddTable.Select(Nothing, Nothing, DataViewRowState.Added))
            oSQLiteCommandBuilder.Dispose()
            If mSQLiteTransaction IsNot Nothing Then
                ' The command is detached from the transaction before disposal; the transaction
                ' itself stays open for CommitTrans or Rollback.
                mAddCommand.Transaction = CType(Nothing, SQLiteTransaction)
            End If
            mAddTable.Dispose()
            mAddTable = Nothing
            mAddAdapter.Dispose()
            mAddAdapter = Nothing
            mAddCommand.Dispose()
            mAddCommand = Nothing
        End If
        If mbAddOpenCon = True Then
            con.Close()
        End If
        mbAddOpenCon = False
        msAddTableName = ""
        ' Clearing loop mode makes the next AddUpdate write immediately again.
        mbAddLoopBegin = False
        If Err.Number <> 0 Then
            Err.Clear()
        End If
    End Sub

    '大量データ追加時の高速化
    Public Sub AddLoopBeginQuery(ByVal sTableName As String)
        ' Builds one parameterised INSERT for repeated execution, so each row is sent directly
        ' instead of being collected in a DataTable.
        On Error Resume Next
        mbAddLoopBegin = True
        mAddCommand = New SQLiteCommand()
        msAddTableName = sTableName
        ' Opening the connection first means the DataTable call below finds it open and leaves it
        ' open.
        If con.State <> ConnectionState.Open Then
            ConnectionOpenProc()
            mbAddOpenCon = True
        End If
        mAddCommand.Connection = con
        Dim sSQL11 As String = "INSERT INTO " & sTableName & "("
        Dim sSQL12 As String = ") VALUES ("
        Dim da As DataTable = DataTable("SELECT * FROM " & sTableName & " LIMIT 1")
        ' Example: columns ID and Name give INSERT INTO T([ID],[Name]) VALUES (@ID,@Name) once the
        ' trailing commas are trimmed.
        For i As Integer = 0 To da.Columns.Count - 1
            sSQL11 &= "[" & da.Columns(i).Caption & "],"
            sSQL12 &= "@" & da.Columns(i).Caption & ","
            ' A column captioned ID gets an Int32 parameter starting at 0; every other column
            ' starts as an empty string.
            If da.Columns(i).Caption = "ID" Then
                mAddCommand.Parameters.Add("@" & da.Columns(i).Caption, DbType.Int32)
                mAddCommand.Parameters("@" & da.Columns(i).Caption).Value = 0
            Else
                mAddCommand.Parameters.Add("@" & da.Columns(i).Caption, DbType.Object)
                mAddCommand.Parameters("@" & da.Columns(i).Caption).Value = ""
            End If
        Next
        ' Each loop pass ends its piece with a comma, so the last character is removed from both
        ' parts.
        sSQL11 = sSQL11.Substring(0, sSQL11.Length - 1)
        sSQL12 = sSQL12.Substring(0, sSQL12.Length - 1)
        mAddCommand.CommandText = sSQL11 & sSQL12 & ")"
        If mSQLiteTransaction IsNot Nothing Then
            mAddCommand.Transaction = mSQLiteTransaction
        End If
        If Err.Number <> 0 Then
            Err.Clear()
        End If
    End Sub
    Sub AddLoopDataQuery(ByVal sFieldName As String, ByVal vData As Object)
        On Error Resume Next
        ' Parameter values persist between rows, so a field not set for the next row keeps the
        ' previous row's value.
        mAddCommand.Parameters("@" & sFieldName).Value = vData
        If Err.Number <> 0 Then
            Err.Clear()
        End If
    End Sub
    Sub AddLoopUpdateQuery()
        On Error Resume Next
        ' Each call inserts one row at once; errors are suppressed, so a failed row is skipped
        ' without notice.
        mAddCommand.ExecuteNonQuery()
        If Err.Number <> 0 Then
            Err.Clear()
        End If
    End Sub
    Sub AddLoopEndQuery()
        On Error Resume Next
        ' Only the command is dropped; the transaction itself remains for CommitTrans or Rollback.
        If mSQLiteTransaction IsNot Nothing Then
            mAddCommand.Transaction = CType(Nothing, SQLiteTransaction)
        End If
        mAddCommand.Dispose()
        mAddCommand = Nothing
        If mbAddOpenCon = True Then
            con.Close()
        End If
        mbAddOpenCon = False
        msAddTableName = ""
        mbAddLoopBegin = False
        If Err.Number <> 0 Then
            Err.Clear()
        End If
    End Sub

    '更新処理（ DataTable 編集）
    Public Function EditTable(ByVal sSql As String) As DataTable
        ' Any earlier edit session is discarded first, so only one edit table exists at a time and
        ' a table returned earlier must no longer be used.
        On Error Resume Next
        If mEditAdapter IsNot Nothing Then
            mEditAdapter.Dispose()
            mEditAdapter = Nothing
        End If
        If mEditCommand IsNot Nothing Then
            mEditCommand.Dispose()
            mEditCommand = Nothing
        End If
        If mEditTable IsNot Nothing Then
            mEditTable.Clear()
            mEditTable.Dispose()
            mEditTable = Nothing
        End If
        mEditCommand = New SQLiteCommand()
        mEditAdapter = New SQLiteDataAdapter()
        mEditTable = New DataTable()
        mEditTable.Locale = CultureInfo.InvariantCulture

        '状態がクローズされている場合はオープン
        If con.State <> ConnectionState.Open Then
            ConnectionOpenProc()
            mbEditOpenCon = True
        End If
        mEditCommand.Connection = con
        mEditCommand.CommandText = sSql
        If mSQLiteTransaction IsNot Nothing Then
            mEditCommand.Transaction = mSQLiteTransaction
        End If
        mEditAdapter.SelectCommand = mEditCommand
        ' AddWithKey loads primary key information, which the command builder needs to generate
        ' UPDATE and DELETE statements keyed on that column.
        mEditAdapter.MissingSchemaAction = MissingSchemaAction.AddWithKey
        mEditAdapter.Fill(mEditTable)
        If Err.Number <> 0 Then
            Err.Clear()
        End If
        ' The returned table is owned by this class; changes made to it are written by
        ' EditTableUpdate, which then disposes it.
        Return mEditTable
    End Function
    'テーブルを更新（ DataTable 編集）
    Public Sub EditTableUpdate()
        Dim oSQLiteCommandBuilder As SQLiteCommandBuilder = Nothing
        Try
            oSQLiteCommandBuilder = New SQLiteCommandBuilder(mEditAdapter)
            oSQLiteCommandBuilder.QuotePrefix = "["
            oSQLiteCommandBuilder.QuoteSuffix = "]"
            ' Writes every added, changed and deleted row; exceptions are caught and not passed to
            ' the caller.
            mEditAdapter.Update(mEditTable)
        Catch ex As Exception
        Finally
            ' The session is always torn down afterwards, so EditTable must be called again before
            ' another edit.
            oSQLiteCommandBuilder.Dispose()
            If mSQLiteTransaction IsNot Nothing Then
                mEditCommand.Transaction = CType(Nothing, SQLiteTransaction)
            End If
            mEditTable.Clear()
            mEditTable.Dispose()
            mEditTable = Nothing
            mEditAdapter.Dispose()
            mEditAdapter = Nothing
            mEditCommand.Dispose()
            mEditCommand = Nothing
            ' The connection is closed only if EditTable opened it.
            If mbEditOpenCon Then
                con.Close()
            End If
            mbEditOpenCon = False
        End Try
    End Sub
    '最終エラー番号
    Public ReadOnly Property GetLastErrNumber() As Integer
        Get
            ' Holds the number recorded by SetConnectionPath until ClearErr resets it.
            Return mlLastErrNumber
        End Get
    End Property
    '最終エラー内容
    Public ReadOnly Property GetLastErrDescription() As String
        Get
            Return msLastErrDescription
        End Get
    End Property
    'エラーの消去
    Public Sub ClearErr()
        ' Resets both error fields so a later check reflects only new failures.
        mlLastErrNumber = 0
        msLastErrDescription = ""
    End Sub

    'Implement IDisposable. 
    '  Do not make this method Virtual. 
    '  A derived class should not be able to override this method. 
    Public Sub Dispose() Implements IDisposable.Dispose
        ' Runs the managed cleanup, then removes the object from finalization since nothing
        ' remains to release.
        Dispose(True)
        ' This object will be cleaned up by the Dispose method. 
        ' Therefore, you should call GC.SupressFinalize to 
        ' take this object off the finalization queue  
        ' and prevent finalization code for this object 
        ' from executing a second time. 
        GC.SuppressFinalize(Me)
    End Sub

    ''' <summary>
    ''' The connection is force-closed, which rolls back any transaction and ends sessions, and is
    ''' then disposed, but only when it was not supplied through SetCon.
    ''' </summary>
    Protected Overridable Sub Dispose(ByVal disposing As Boolean)
        ' Check to see if Dispose has already been called. 
        If Me.disposed = False Then
            ' If disposing equals true, dispose all managed 
            ' and unmanaged resources. 
            If disposing Then
                If con IsNot Nothing Then
                    If mbNotCloseConnection = False Then
                        If con.State <> ConnectionState.Closed Then
                            ConnectionClose("", True)
                        End If
                        con.Dispose()
                    End If
                End If
            End If
            ' Release unmanaged resources. If disposing is false, 
            ' only the following code is executed.
        End If
        ' Marked as disposed on every call, including the finalizer path where disposing is False.
        Me.disposed = True
    End Sub

    Public Function GetCon() As SQLiteConnection
        ' Returns the same shared instance, so closing it elsewhere affects every method of this
        ' class.
        Return con
    End Function

    ''' <summary>
    ''' Adopts an outside connection without changing its connection string; mbNotCloseConnection
    ''' stops Dispose from closing it, and msPath is taken from its DataSource.
    ''' </summary>
    Public Sub SetCon(ByRef value As SQLiteConnection)
        con = value
        mbNotCloseConnection = True
        msPath = con.DataSource
    End Sub

End Class
