' Sets the Status of VAT submission rows to 1 in one or more databases reached through OLE DB.
' Sync reads each DatabaseConnection element from a fixed setup XML file and runs the update
' against each connection string in turn. Find and Sync instead asks the user for a database file
' and builds a Jet connection string for it. Each button reports success, or the error text, in a
' message box.
Imports System.Data.OleDb

Public Class Form1
    Dim Cnt As Integer

    Dim sql As String

    Private Sub btClose_Click(sender As Object, e As EventArgs) Handles btClose.Click

        Me.Close()

    End Sub

    Private Sub btSync_Click(sender As Object, e As EventArgs) Handles btSync.Click

        Try

            ReadXML()
            MsgBox("Vat dates have been updated", vbOKOnly, "Dates Updated")

        Catch

            MsgBox("Error in updating dates, database invalid" & Err().Description, vbExclamation, "Error updating dates")

        End Try

    End Sub

    Private Function UpdateDB(DBstr As String)

        Dim Conn As New OleDb.OleDbConnection
        Dim cmd As New OleDb.OleDbCommand

        Dim ConnWithPassword As String

        ' Credentials are appended to whatever connection string the caller passes.
        ConnWithPassword = DBstr & ";User ID=<user id>;Password=<password>"

        Conn.ConnectionString = ConnWithPassword

        ' Open sits outside the Try, so a failed open goes straight to the caller's Catch.
        Conn.Open()

        Try
            ' Only rows with Status 0 that already hold a Receipt_Id change, so running it again
            ' alters nothing already marked.
            cmd = New OleDbCommand("UPDATE tblVatSubmissions SET tblVatSubmissions.Status = 1 WHERE (((tblVatSubmissions.Status)=0) AND ((tblVatSubmissions.Receipt_Id) Is Not Null));", Conn)
            cmd.ExecuteNonQuery()
        Finally
            Conn.Close()
        End Try

    End Function

    Private Function LocateDB() As String

        Dim OpenFileDialog1 As New OpenFileDialog

        OpenFileDialog1.Title = "Find Database"

        OpenFileDialog1.InitialDirectory = "C:\MaxShare"

        OpenFileDialog1.Filter = "All database files (*.mdb)|*.*"

        OpenFileDialog1.FilterIndex = 1

        OpenFileDialog1.RestoreDirectory = True

        OpenFileDialog1.ShowDialog()

        Return OpenFileDialog1.FileName


    End Function

    Public Sub ReadXML()

        Dim doc As XDocument = XDocument.Load("C:\Program Files (x86)\Max\Programs\gmaxsetup.xml")

        Dim elems As List(Of XElement) = doc.Descendants().Elements("DatabaseConnection").ToList

        ' One exception ends the loop: later databases are skipped, earlier ones stay updated.
        For Each elem As XElement In elems

            System.Console.WriteLine(elem.Value)
            UpdateDB(elem.Value)

        Next

    End Sub

    Private Sub btFindSync_Click(sender As Object, e As EventArgs) Handles btFindSync.Click
        Try

            ' A cancelled dialog gives no file name: nothing is updated.
            Dim DBPath As String = LocateDB()
            If DBPath = "" Then Exit Sub

            UpdateDB("Provider=Microsoft.Jet.OleDB.4.0;Data Source=" & DBPath & ";Jet OLEDB:System database=c:\maxshare\Gmax.mdw;User ID=<user id>;Password=<password>")
            MsgBox("Vat dates have been updated ", vbOKOnly, "Dates Updated")

        Catch

            MsgBox("Error in updating dates, database invalid" & Err().Description, vbExclamation, "Error updating dates")

        End Try

    End Sub
End Class
