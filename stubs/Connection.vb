' Stand-in for the maker's OBVOTIX connection library and the AS400 behind it: the AS400 is replaced by
' PostgreSQL reached through ODBC, its libraries are schemas and a user profile is a login role.
Imports System.Data.Odbc
Imports System.Text.RegularExpressions

Namespace Connection

    Public Class Database

        ''' <summary>The connection that DataReader uses (made with New(True)).</summary>
        Friend Shared Current As Database
        Private Cn As OdbcConnection
        Private Pwd As String

        Public Sub New(ByVal Main As Boolean)
            If Main Then Current = Me
        End Sub

        Public ReadOnly Property UserID As String = ""
        Public ReadOnly Property UserMenu As String = ""
        Public ReadOnly Property WorkstationID As String = Environment.MachineName

        Public ReadOnly Property IsOpen As Boolean
            Get
                Return Cn IsNot Nothing AndAlso Cn.State = ConnectionState.Open
            End Get
        End Property

        ''' <summary>Server settings, kept in the registry; the default is this machine.</summary>
        Public Shared ReadOnly Property Server As String
            Get
                Return Registry.GetRegSetting(jmSettingType.String, Registry.SettingsKey, "Server", "localhost")
            End Get
        End Property

        Public Shared ReadOnly Property Port As String
            Get
                Return Registry.GetRegSetting(jmSettingType.String, Registry.SettingsKey, "Port", "5432")
            End Get
        End Property

        Public Shared ReadOnly Property DatabaseName As String
            Get
                Return Registry.GetRegSetting(jmSettingType.String, Registry.SettingsKey, "Database", "pdjims")
            End Get
        End Property

        Friend ReadOnly Property ConnectionString As String
            Get
                Return String.Format("Driver={{PostgreSQL Unicode}};Server={0};Port={1};Database={2};Uid={3};Pwd={4};", Server, Port, DatabaseName, UserID, Pwd)
            End Get
        End Property

        ''' <summary>Connects as that user; on failure tells the user why (unless Silent) and returns False.</summary>
        Public Function Open(ByVal UserID As String, ByVal Password As String, ByVal Silent As Boolean) As Boolean
            Close()
            _UserID = UserID.Trim
            Pwd = Password
            Try
                Cn = New OdbcConnection(ConnectionString)
                Cn.Open()
                _UserMenu = CStr(New OdbcCommand("Select Coalesce(current_setting('obvotix.usermenu', True), '')", Cn).ExecuteScalar())
                Return True
            Catch ex As Exception
                Cn = Nothing
                If Not Silent Then MsgBox(ex.Message, vbExclamation + vbOKOnly, "Sign On")
                Return False
            End Try
        End Function

        Public Sub Close()
            If Cn IsNot Nothing Then Cn.Close()
            Cn = Nothing
        End Sub

        ''' <summary>The Server Settings dialog: server, port and database, kept in the registry.</summary>
        Public Sub ChangeConnection()
            Dim Values = SettingsDialog.Ask("Server Settings", {"Server", "Port", "Database"}, {Server, Port, DatabaseName})
            If Values Is Nothing Then Exit Sub
            Registry.SaveRegSetting(jmSettingType.String, Registry.SettingsKey, "Server", Values(0))
            Registry.SaveRegSetting(jmSettingType.String, Registry.SettingsKey, "Port", Values(1))
            Registry.SaveRegSetting(jmSettingType.String, Registry.SettingsKey, "Database", Values(2))
        End Sub

        ''' <summary>Asks for the new password and changes the signed-on role's password.</summary>
        Public Sub ChangePassword(ByVal Owner As Object)
            Dim Values = SettingsDialog.Ask("Change Password", {"New password"}, {""}, True)
            If Values Is Nothing OrElse Values(0) = "" Then Exit Sub
            Try
                Using cmd As New OdbcCommand("Select public.chgpwd(?)", Cn)
                    cmd.Parameters.AddWithValue("", Values(0))
                    cmd.ExecuteNonQuery()
                End Using
                Pwd = Values(0)
                MsgBox("Password changed.", vbInformation + vbOKOnly, "Change Password")
            Catch ex As Exception
                MsgBox(ex.Message, vbExclamation + vbOKOnly, "Change Password")
            End Try
        End Sub

        ''' <summary>Rows of one query on a connection of its own, for the stand-ins' windows and reports.</summary>
        Friend Shared Function Fill(ByVal SQL As String, ByVal ParamArray Parameters() As Object) As DataTable
            Using rs As New DataReader(SQL, Parameters)
                Dim Table As New DataTable
                rs.Read(Table)
                Return Table
            End Using
        End Function

    End Class

    ''' <summary>One query on its own ODBC connection, made on the open Database's settings.</summary>
    Public Class DataReader
        Implements IDisposable

        Private ReadOnly SQL As String
        Private ReadOnly Parameters() As Object = {}
        Private Cn As OdbcConnection
        Private Rd As OdbcDataReader

        Public Sub New()
        End Sub

        Public Sub New(ByVal SQL As String, ByVal ParamArray Parameters() As Object)
            Me.SQL = SQL
            Me.Parameters = Parameters
        End Sub

        ''' <summary>Runs the SQL given to New with these parameters.</summary>
        Public Sub Connect(ByVal ParamArray Parameters() As Object)
            Execute(SQL, Parameters)
        End Sub

        ''' <summary>Runs this SQL; returns the rows changed for an update.</summary>
        Public Function Connect(ByVal SQL As String, ByVal ParamArray Parameters() As Object) As Integer
            Return Execute(SQL, Parameters)
        End Function

        Private Function Execute(ByVal Text As String, ByVal Values() As Object) As Integer
            Dispose()
            Cn = New OdbcConnection(Database.Current.ConnectionString)
            Cn.Open()
            ' DB2's VarChar('...') is written as a cast, which PostgreSQL parses.
            Dim cmd As New OdbcCommand(Regex.Replace(Text, "VarChar\(('[^']*')\)", "Cast($1 As VarChar)", RegexOptions.IgnoreCase), Cn)
            For Each Value In Values
                cmd.Parameters.AddWithValue("", If(Value, DBNull.Value))
            Next
            If Text.TrimStart.StartsWith("Select", StringComparison.OrdinalIgnoreCase) Then
                Rd = cmd.ExecuteReader()
                Return 0
            End If
            Return cmd.ExecuteNonQuery()
        End Function

        ''' <summary>A reader made with SQL runs at its first Read.</summary>
        Public Function Read() As Boolean
            If Rd Is Nothing Then Execute(SQL, Parameters)
            Return Rd.Read()
        End Function

        Friend Sub Read(ByVal Table As DataTable)
            If Rd Is Nothing Then Execute(SQL, Parameters)
            Table.Load(Rd)
        End Sub

        ''' <summary>The column's value, looked up once; Nothing for a null.</summary>
        Private Function ColumnValue(ByVal Column As String) As Object
            Dim v = Rd(Column)
            Return If(IsDBNull(v), Nothing, v)
        End Function

        Public Function GetString(ByVal Column As String) As String
            Return If(CStr(ColumnValue(Column)), "")
        End Function

        Public Function GetShort(ByVal Column As String) As Short
            Return CShort(ColumnValue(Column))
        End Function

        Public Function GetInteger(ByVal Column As String) As Integer
            Return CInt(ColumnValue(Column))
        End Function

        Public Sub Dispose() Implements IDisposable.Dispose
            If Rd IsNot Nothing Then Rd.Close()
            If Cn IsNot Nothing Then Cn.Close()
            Rd = Nothing
            Cn = Nothing
        End Sub

    End Class

End Namespace

Public Module LibraryExistsFunction

    ''' <summary>An AS400 library is a schema on the server.</summary>
    Public Function LibraryExists(ByVal Library As String) As Boolean
        Using rs As New Connection.DataReader("Select nspname From pg_namespace Where nspname=Lower(?)", Library)
            Return rs.Read()
        End Using
    End Function

End Module

Public Module RtvPgmAutMethod

    ''' <summary>An AS400 program is a function on the server; authority is its EXECUTE privilege.</summary>
    Public Function RetrieveProgramAuth(ByVal Program As String) As Boolean
        Using rs As New Connection.DataReader("Select proname From pg_proc Where proname=Lower(?) And has_function_privilege(oid, 'EXECUTE')", Program)
            Return rs.Read()
        End Using
    End Function

End Module
