' Lists the readers in the current location set together with their area and location, and marks
' each one by whether a disconnect time is recorded. The form's Load handler calls LVShow once.
' LVShow rebuilds the columns, runs one joined query through DBObj and adds one coloured row per
' reader. Any failure is shown in a message box, and the fetched table is disposed at the end.
Imports Microsoft.Win32
Imports System.Data
Imports System.Data.OleDb
Imports System.Object

Imports System.Windows.Forms

Imports System.Runtime.InteropServices

Public Class FrmDeviceOffline
    Dim DBObj As New DBClass
    Dim m_DT As DataTable
    Dim m_sql As String
    Dim m_return As Boolean
    ''' <summary>
    ''' Columns and items are cleared before they are added again, so calling this more than once
    ''' rebuilds the list instead of duplicating it.
    ''' </summary>
    Public Sub LVShow()
        LV.View = View.Details
        LV.FullRowSelect = True
        LV.GridLines = True
        LV.Columns.Clear()
        LV.Clear()
        LV.Columns.Add("ReaderId", 80, HorizontalAlignment.Left)
        LV.Columns.Add("ReaderNo.", 80, HorizontalAlignment.Left)
        LV.Columns.Add("IP Address", 120, HorizontalAlignment.Left)
        LV.Columns.Add("In/Out", 100, HorizontalAlignment.Left)
        LV.Columns.Add("Area", 200, HorizontalAlignment.Left)
        LV.Columns.Add("Location", 200, HorizontalAlignment.Left)
        LV.Columns.Add("Offline Since", 300, HorizontalAlignment.Left)
        Dim m_dr As DataRow
        Try
            ' g_LocId is pasted straight after "in", so it must already be a parenthesised list of
            ' location ids.
            m_DT = DBObj.GetDataTable("Select * from Readers a,Location b where a.Locid=b.Locid and a.locid in " & g_LocId & " order by ReaderNo")
            For Each m_dr In m_DT.Rows
                Dim objItem As New ListViewItem
                objItem.Text = m_dr("ReaderID").ToString
                objItem.SubItems.Add(m_dr("ReaderNo").ToString)
                objItem.SubItems.Add(m_dr("IPAddress").ToString)
                ' Direction codes I, O and B are spelled out as IN, OUT and BOTH; any other value,
                ' including an empty one, is shown unchanged.
                If m_dr("InOut").ToString = "I" Then
                    objItem.SubItems.Add("IN")
                ElseIf m_dr("InOut").ToString = "O" Then
                    objItem.SubItems.Add("OUT")
                ElseIf m_dr("InOut").ToString = "B" Then
                    objItem.SubItems.Add("BOTH")
                Else
                    objItem.SubItems.Add(m_dr("InOut").ToString)
                End If
                objItem.SubItems.Add(m_dr("Area").ToString)
                objItem.SubItems.Add(m_dr("Location").ToString)
                ' ToString turns a null DisconnectTime into empty text, so readers with no
                ' recorded disconnect show a blank cell here.
                objItem.SubItems.Add(m_dr("DisconnectTime").ToString)

                ' A recorded disconnect time makes the row red; a null one makes it green.
                If Not IsDBNull(m_dr("DisconnectTime")) Then
                    objItem.ForeColor = System.Drawing.Color.Red
                Else
                    objItem.ForeColor = System.Drawing.Color.Green

                End If
                LV.Items.Add(objItem)

                LV.TopItem.Selected = True
            Next
        Catch ex As Exception
            MsgBox(ex.Message)
        End Try

        ' This runs after the Try block, so the table is disposed even when the loop failed; the
        ' check covers a query that failed before any table was ever assigned.
        If m_DT IsNot Nothing Then m_DT.Dispose()
    End Sub

    Private Sub FrmDeviceOffline_Load(sender As Object, e As EventArgs) Handles MyBase.Load
        LVShow()
    End Sub
End Class
