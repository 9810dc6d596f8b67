''' <summary>
''' Passes one downloaded punch to the DATADOWNLOAD stored procedure through DBClass, describing
''' each parameter as one row of a string grid.
''' </summary>
Public Class DataCollectionRepository
    Dim DBObj As New DBClass()
    Public Sub AddLogs(ByVal m_EnrollNumber As String, ByVal m_LogDate As Date, ByVal m_LogTime As String, ByVal m_InOut As String, ByVal m_ReaderId As Integer, ByVal m_LogDateTime As Date)
        Dim ProcName As String
        Dim m_parameters(,) As String

        ProcName = "DATADOWNLOAD"
        ' Bounds of 4,4 give five rows by five columns: name, SqlDbType, size, value and
        ' direction, with the enum values converted to String.
        ReDim m_parameters(4, 4)
        m_parameters(0, 0) = "@CARD" : m_parameters(0, 1) = SqlDbType.VarChar : m_parameters(0, 2) = 10 : m_parameters(0, 3) = m_EnrollNumber : m_parameters(0, 4) = ParameterDirection.Input
        ' The date is sent as text in dd-MMM-yyyy form, whose 2+1+3+1+4 characters give the size
        ' 11.
        m_parameters(1, 0) = "@PUNCHDATE" : m_parameters(1, 1) = SqlDbType.Date : m_parameters(1, 2) = 11 : m_parameters(1, 3) = Format(m_LogDate, "dd-MMM-yyyy") : m_parameters(1, 4) = ParameterDirection.Input
        m_parameters(2, 0) = "@PUNCHTIME" : m_parameters(2, 1) = SqlDbType.VarChar : m_parameters(2, 2) = 5 : m_parameters(2, 3) = m_LogTime : m_parameters(2, 4) = ParameterDirection.Input
        m_parameters(3, 0) = "@INOUT" : m_parameters(3, 1) = SqlDbType.Char : m_parameters(3, 2) = 1 : m_parameters(3, 3) = m_InOut : m_parameters(3, 4) = ParameterDirection.Input
        m_parameters(4, 0) = "@READERID" : m_parameters(4, 1) = SqlDbType.Int : m_parameters(4, 2) = 5 : m_parameters(4, 3) = m_ReaderId : m_parameters(4, 4) = ParameterDirection.Input
        DBObj.Execute_SQLProcedure(ProcName, m_parameters)
    End Sub
End Class
