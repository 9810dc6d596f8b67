Imports System.Data.SqlClient
Imports SmartFPNet

<Collection("stand-ins")>
Public Class DBClassTests
    Private ReadOnly DB As New DBClass

    <Fact>
    Public Sub RowsComeBackTyped()
        ' DisconnectTime is written as dd-MMM-yyyy text. The row read back must hold a Date for
        ' it, a Boolean for the bit RFID and an Integer for LocId.
        Assert.True(DB.SetData("insert into Readers(ReaderNo,IPAddress,InOut,Area,LocId,RFID,VerifyStyle,DisconnectTime) values (901,'127.0.0.9','B','Gate',9,1,1,'15-Dec-2026 08:07:00')"))
        Dim row As DataRow = DB.GetDataTable("select * from Readers where ReaderNo=901").Rows(0)
        Assert.Equal(True, row("RFID"))
        Assert.Equal(New Date(2026, 12, 15, 8, 7, 0), row("DisconnectTime"))
        Assert.Equal(9, row("LocId"))
    End Sub

    <Fact>
    Public Sub ABadStatementFails()
        ' SetData reports a failed statement as False, while GetResultset lets the SqlException
        ' reach the caller.
        Assert.False(DB.SetData("insert into NoSuchTable values (1)"))
        Assert.Throws(Of SqlException)(Sub() DB.GetResultset("NoSuchProcedure", Nothing))
    End Sub

    <Fact>
    Public Sub APunchIsStoredOnceHoweverOftenItIsDownloaded()
        Dim logs As New DataCollectionRepository
        ' The same punch is added twice, as a repeated download would do, and must leave one
        ' PunchData row.
        For i As Integer = 1 To 2
            logs.AddLogs("7001", New Date(2026, 12, 15), "08:07", "I", 902, New Date(2026, 12, 15, 8, 7, 0))
        Next
        Assert.Equal(1, DB.GetDataTable("select * from PunchData where EmpCode='7001' and ReaderId=902").Rows.Count)
    End Sub
End Class
