Public Class Form1

    Private connstring As String
    Private progress As Integer
    Private progressmax As Integer
    Private progresstext As String
    Private fixthread As New System.Threading.Thread(AddressOf Fixer)
    Private Sub cmdFix_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles cmdFix.Click
        Dim sdb As New OpenFileDialog
        sdb.Filter = "Access Database|*.mdb"
        If sdb.ShowDialog = Windows.Forms.DialogResult.OK Then
            connstring = "Provider=Microsoft.Jet.OLEDB.4.0;Data Source=" & sdb.FileName
            ' A thread can be started only once, so the button stays disabled.
            cmdFix.Enabled = False
            Timer1.Start()
            fixthread.Start()
        End If

    End Sub
    Private Sub Fixer()

        Dim conn As System.Data.OleDb.OleDbConnection = _
        New System.Data.OleDb.OleDbConnection(connstring)
        Try
            conn.Open()
            ' Every number starts at 1, so the first record of each year keeps 1. The loop below only
            ' raises numbers.
            ' The reset, the fill and the save share one transaction, so a failed save keeps the old
            ' numbers.
            Dim tx As System.Data.OleDb.OleDbTransaction = conn.BeginTransaction()
            Dim comm As New System.Data.OleDb.OleDbCommand("update " & _
               "Persons_NH_03to07 set Per_No =1", conn, tx)
            comm.ExecuteNonQuery()
            Dim dt As New DataTable
            Dim da As New System.Data.OleDb.OleDbDataAdapter _
           ("select * from Persons_NH_03to07 order by ACDYEAR_NO", conn)
            da.SelectCommand.Transaction = tx
            da.Fill(dt)


            ' Builds the UPDATE command that da.Update needs.
            Dim cb As New System.Data.OleDb.OleDbCommandBuilder(da)

            progressmax = dt.Rows.Count


            ' Starts at the second row because each row extends the previous row's count when the year
            ' matches. The select orders the rows by year, so each year's rows are adjacent.
            For i As Integer = 1 To dt.Rows.Count - 1
                progress = i
                progresstext = "Fixing record " & i.ToString & " of " & dt.Rows.Count.ToString
                If dt.Rows(i - 1).Item("ACDYEAR_NO") = dt.Rows(i).Item("ACDYEAR_NO") Then
                    dt.Rows(i).Item("PER_NO") = dt.Rows(i - 1).Item("PER_NO") + 1
                End If
            Next
            da.Update(dt)
            tx.Commit()
            MsgBox("Success")
        Catch ex As Exception
            MsgBox("error: " & ex.Message)
        End Try
        conn.Close()

    End Sub

    ''' <summary>
    ''' Runs on the UI thread and copies the fields Fixer sets, so Fixer doesn't touch the form's
    ''' controls.
    ''' </summary>
    Private Sub Timer1_Tick(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Timer1.Tick
        Try
            ProgressBar1.Maximum = progressmax
            ProgressBar1.Value = progress
            Label1.Text = progresstext
        Catch ex As Exception

        End Try
        
    End Sub
End Class
