' Wraps ADO.NET access to a SQL Server database and OLE DB access to a folder of dBase files. Each
' SQL method reads the "name" connection string (GetDataTable asks for "Name"), opens a new
' SqlConnection into the public m_DBCon field, runs one command and closes the connection. GetData
' is the exception: it hands the open connection to the reader it returns. Param builds
' SqlParameter objects that callers collect into an array for GetResultset, while
' Execute_SQLProcedure takes its parameters as rows of a string table instead. The DBF methods
' find their files through the DBFPath app setting: CreateDBF copies Dummy.DBF, and the other two
' query or change tables in that folder.
Imports System.Configuration
Imports System.Data
Imports System.Data.SqlClient

Public Class DBClass
#Region "Variables"
    Private m_ConString As String
    ''' <summary>
    ''' Public, and replaced by every SQL method, so after a call it refers to that call's
    ''' connection, which is normally closed by then.
    ''' </summary>
    Public m_DBCon As SqlClient.SqlConnection
    Public m_OutputString As String
#End Region
#Region "Insert,Update & Delete using normal Query"
    ''' <summary>
    ''' Reports only success or failure, and the exception text is dropped. The connection is closed
    ''' in both the Try and the Finally, and closing a SqlConnection that is already closed does
    ''' nothing.
    ''' </summary>
    Public Function SetData(ByVal m_Query As String) As Boolean
        m_ConString = System.Configuration.ConfigurationManager.ConnectionStrings("name").ToString
        Try
            'Creating Connection
            m_DBCon = New SqlConnection(m_ConString)
            'Opening Connection
            m_DBCon.Open()
            'Creating SQL Command
            Dim _SQLCmd As SqlClient.SqlCommand
            'Initializing SQL Command
            _SQLCmd = New SqlClient.SqlCommand(m_Query, m_DBCon)
            'Executing the Non-Query
            _SQLCmd.ExecuteNonQuery()
            'Clearing command from the memory
            _SQLCmd.Dispose()
            'Closing Connection
            m_DBCon.Close()
            Return True
        Catch ex As Exception
            Return False
        Finally
            'Close Database Conection
            m_DBCon.Close()
        End Try
    End Function
#End Region
#Region "Executing normal Query and getting Data as SqlDatareader"
    ''' <summary>
    ''' Returns a reader whose connection closes only when the caller closes the reader, so every
    ''' caller must close it. On any error the connection is closed and Nothing is returned, so
    ''' callers must check for Nothing before reading.
    ''' </summary>
    Public Function GetData(ByVal m_Query As String) As SqlClient.SqlDataReader
        m_ConString = System.Configuration.ConfigurationManager.ConnectionStrings("name").ToString
        Try
            Dim m_DataReader As SqlClient.SqlDataReader
            'Creating Connection
            m_DBCon = New SqlConnection(m_ConString)
            'Opening Connection
            m_DBCon.Open()
            'Creating SQL Command
            Dim _SQLCmd As SqlClient.SqlCommand
            'Initializing SQL Command
            _SQLCmd = New SqlClient.SqlCommand(m_Query, m_DBCon)
            'Executing the Query, the connection closes with the reader
            m_DataReader = _SQLCmd.ExecuteReader(CommandBehavior.CloseConnection)
            'returnings the Data
            Return m_DataReader
        Catch ex As Exception
            If m_DBCon IsNot Nothing Then m_DBCon.Close()
            Return Nothing
        End Try
    End Function
#End Region
#Region "Executing normal Query and getting Data as DataTable"
    ''' <summary>
    ''' Returns a disconnected DataTable filled from the query's first result set. On error it shows
    ''' the message with MsgBox and returns Nothing.
    ''' </summary>
    Public Function GetDataTable(ByVal m_Query As String) As DataTable
        m_ConString = System.Configuration.ConfigurationManager.ConnectionStrings("Name").ToString
        Try
            Dim m_DataTable As DataTable
            'creating connection
            m_DBCon = New SqlConnection(m_ConString)
            'opening connection
            m_DBCon.Open()
            Dim m_SQLCommand As New SqlCommand(m_Query, m_DBCon)
            Dim m_SQLDataAdp As New SqlDataAdapter(m_SQLCommand)
            m_DataTable = New DataTable
            m_SQLDataAdp.Fill(m_DataTable)
            'closing connetion
            m_DBCon.Close()
            'return Datatable
            Return m_DataTable
        Catch ex As Exception
            MsgBox(ex.Message)
            Return Nothing
        Finally
            'closing connetion
            m_DBCon.Close()
        End Try
    End Function
#End Region
#Region "Executing Stored Procedures"
    Public Function Execute_SQLProcedure(ByVal m_SPName As String, ByVal m_InArray(,) As String) As String
        Dim m_Parameter As String
        Dim m_Type As String
        Dim m_Size As Integer
        Dim m_Value As String
        Dim m_Direction As String

        Dim m_ResultParameter As String = ""
        m_ConString = System.Configuration.ConfigurationManager.ConnectionStrings("name").ToString
        Try
            'Creating Connection
            m_DBCon = New SqlConnection(m_ConString)
            'Opening connection
            m_DBCon.Open()
            'Declaring sqlcommand
            Dim _SQLCmd As SqlClient.SqlCommand
            'Intializing sqlcommand
            _SQLCmd = New SqlClient.SqlCommand(m_SPName, m_DBCon)
            'Specifying the command type as stored procedure
            _SQLCmd.CommandType = CommandType.StoredProcedure
            'Looping throug input array
            For i As Int32 = 0 To UBound(m_InArray)
                'Storing parameter
                m_ResultParameter = m_InArray(i, 0).ToString
                'Storing the values from the array to the parameters and values described
                m_Parameter = m_InArray(i, 0)
                m_Type = m_InArray(i, 1)
                m_Size = m_InArray(i, 2)
                m_Value = m_InArray(i, 3)
                m_Direction = m_InArray(i, 4)
                _SQLCmd.Parameters.AddWithValue(m_Parameter, m_Value)
                _SQLCmd.Parameters(m_Parameter).Size = m_Size
                ' The direction text is converted to the enum through its number, so it must hold
                ' the numeric value of a ParameterDirection member, e.g. "1" for Input or "3" for
                ' InputOutput. A name such as "Output" fails the conversion and ends in the Catch.
                _SQLCmd.Parameters(m_Parameter).Direction = CType(m_Direction, ParameterDirection)
            Next

            'Creating sqlreader
            Dim _SQLReader As SqlClient.SqlDataReader
            'Executing and storing value in sqlreader
            _SQLReader = _SQLCmd.ExecuteReader()
            'Closing the reader so that output parameters are filled
            _SQLReader.Close()
            'Storing output value
            m_OutputString = _SQLCmd.Parameters(m_ResultParameter).Value
            'closing database connection
            m_DBCon.Close()
            Return m_OutputString

        Catch ex As Exception
            MsgBox(ex.Message)
            ' Closing the connection also closes a reader left open on it.
            If m_DBCon IsNot Nothing Then m_DBCon.Close()
            Return Nothing
        End Try
    End Function
#End Region
#Region "Forming Parameters"
    ''' <summary>
    ''' Only the text "output" gives InputOutput, so such a parameter also sends its value into the
    ''' procedure. Any other direction text gives Input.
    ''' </summary>
    Public Function Param(ByVal name As String, ByVal Type As String, ByVal value As String, ByVal direction As String) As System.Data.SqlClient.SqlParameter
        ' here we r creating a sqlparameter object and the type of parameter should a sql data type
        ' specifying the parameter direction
        Dim objsqlparam As New System.Data.SqlClient.SqlParameter
        If direction = "output" Then
            objsqlparam.Direction = Data.ParameterDirection.InputOutput
        Else
            objsqlparam.Direction = Data.ParameterDirection.Input
        End If

        ' chekcing for data type
        ' for strings the size is the length of the value, or 1 for an empty value
        If Type = "int" Then
            objsqlparam.SqlDbType = Data.SqlDbType.Int
        ElseIf Type = "string" Then
            ' The size follows the value's length: "abc" gives 3, while an empty value or Nothing
            ' gives 1, because Len returns 0 for both.
            objsqlparam.SqlDbType = Data.SqlDbType.VarChar
            If Len(value) = 0 Then
                objsqlparam.Size = 1
            Else
                objsqlparam.Size = Len(value)
            End If
        ElseIf Type = "date" Then
            objsqlparam.SqlDbType = Data.SqlDbType.DateTime
        End If
        ' A type other than "int", "string" or "date" leaves SqlDbType unset, so the provider
        ' infers the type from the String value assigned below.
        objsqlparam.ParameterName = name
        objsqlparam.Value = value
        Return objsqlparam
    End Function
#End Region
#Region "Getting Data"
    ''' <summary>
    ''' Runs a stored procedure, with params allowed to be Nothing for none, and returns its first
    ''' result set as a DataTable. The caller's parameter objects go into this command, so output
    ''' values can be read from those same objects after the call.
    ''' </summary>
    Public Function GetResultset(ByVal spname As String, _
                   ByVal params() As Data.SqlClient.SqlParameter) As DataTable
        Dim da As SqlClient.SqlDataAdapter
        Dim param As Data.SqlClient.SqlParameter
        Dim m_command As SqlClient.SqlCommand
        Dim m_dataset As DataTable
        m_dataset = New DataTable
        m_ConString = System.Configuration.ConfigurationManager.ConnectionStrings("name").ToString
        m_command = New SqlClient.SqlCommand
        If Not params Is Nothing Then
            For Each param In params
                m_command.Parameters.Add(param)
            Next
        End If
        m_command.CommandText = spname
        m_command.CommandType = CommandType.StoredProcedure
        m_DBCon = New SqlConnection(m_ConString)
        m_DBCon.Open()
        m_command.Connection = m_DBCon


        da = New SqlClient.SqlDataAdapter()
        da.SelectCommand = m_command
        Try
            da.Fill(m_dataset)
        Catch
            m_DBCon.Close()
            ' A bare Throw passes on the original exception with its stack trace, so errors reach
            ' the caller here instead of becoming Nothing.
            Throw
        End Try
        da = Nothing
        m_command = Nothing
        m_DBCon.Close()
        Return m_dataset
    End Function
#End Region
#Region "Creating DBF"
    ''' <summary>
    ''' Creates the named .DBF from the template only when Dir finds no such file, so an existing
    ''' file is never overwritten. Paths are joined by plain concatenation, so DBFPath must end with
    ''' a separator: the name "E01" checks DBFPath &amp; "E01.DBF".
    ''' </summary>
    Public Sub CreateDBF(ByVal m_DBF As String)
        Dim m_dbfPath As String
        m_dbfPath = System.Configuration.ConfigurationManager.AppSettings("DBFPath")
        If Dir((m_dbfPath) & m_DBF & ".DBF") = "" Then
            FileSystem.FileCopy(m_dbfPath & "Dummy.DBF", m_dbfPath & m_DBF & ".DBF")
        End If
    End Sub
#End Region
#Region "Getting data in dbf"
    Public Function GetDataInDBF(ByVal m_empcode As String, ByVal m_TimeMin As Int32) As Boolean
        Dim strsql As String
        Dim m_dbfPath As String
        m_dbfPath = System.Configuration.ConfigurationManager.AppSettings("DBFPath")
        ' With the dBase IV driver the data source is the folder itself and each .DBF file in it
        ' is a table, so "dummy" below means Dummy.DBF in DBFPath.
        Dim Access_DBConnection As New Data.OleDb.OleDbConnection("Provider=Microsoft.Jet.OLEDB.4.0;" + "Data Source=" & m_dbfPath & ";" + "Extended Properties=dBase IV")
        Access_DBConnection.Open()
        strsql = "Select * from dummy where TKTNO=? and TMMN=?"
        Dim accessCommand As New Data.OleDb.OleDbCommand(strsql, Access_DBConnection)
        ' OLE DB binds parameters to the ? marks by position, not by name, so these two calls must
        ' stay in this order. A Nothing employee code is sent as an empty string.
        accessCommand.Parameters.AddWithValue("@TKTNO", If(m_empcode, ""))
        accessCommand.Parameters.AddWithValue("@TMMN", m_TimeMin)
        Dim m_DataReader As Data.OleDb.OleDbDataReader = Nothing

        Try
            m_DataReader = accessCommand.ExecuteReader(CommandBehavior.SequentialAccess)
            If m_DataReader.HasRows Then
                Return True
            Else
                Return False
            End If
        Finally
            If m_DataReader IsNot Nothing Then m_DataReader.Close()
            Access_DBConnection.Close()
        End Try
    End Function
#End Region
#Region "Executing SQL for DBF"
    ''' <summary>
    ''' Runs any SQL text against the DBF folder. It returns True on success; on failure it closes
    ''' the connection and rethrows, so it never returns False.
    ''' </summary>
    Public Function SetDataInDBF(ByVal m_sql As String) As Boolean
        Dim m_dbfPath As String
        m_dbfPath = System.Configuration.ConfigurationManager.AppSettings("DBFPath")
        Dim Access_DBConnection As New Data.OleDb.OleDbConnection("Provider=Microsoft.Jet.OLEDB.4.0;" + "Data Source=" & m_dbfPath & ";" + "Extended Properties=dBase IV")
        Access_DBConnection.Open()
        Dim accessCommand As New Data.OleDb.OleDbCommand(m_sql, Access_DBConnection)


        Try
            accessCommand.ExecuteNonQuery()
        Catch
            Access_DBConnection.Close()
            Throw
        End Try
        Access_DBConnection.Close()

        Return True
    End Function
#End Region
End Class
