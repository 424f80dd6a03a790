Public Class Form1Tests

    ''' <summary>
    ''' Runs the program's own start on a thread of its own, as its Main does, and closes the
    ''' window it opens.
    ''' </summary>
    <Fact>
    Public Sub StartOpensForm1AndClosingItEndsTheProgram()
        Dim program As New Thread(Sub() GetType(Form1).Assembly.EntryPoint.Invoke(Nothing, {New String() {}}))
        program.SetApartmentState(ApartmentState.STA)
        program.Start()
        Dim main As Form1 = CType(WaitForForm(GetType(Form1)), Form1)
        main.Invoke(Sub()
                        Assert.Equal("Form1", main.Text)
                        Assert.Equal("Select a database and fix it", main.Controls("cmdFix").Text)
                        Assert.True(main.Controls("cmdFix").Enabled)
                        Assert.Equal("", main.Controls("Label1").Text)
                        Assert.Equal(0, CType(main.Controls("ProgressBar1"), ProgressBar).Value)
                    End Sub)
        main.BeginInvoke(New MethodInvoker(AddressOf main.Close))
        Assert.True(program.Join(30000), "the program did not end when its window closed")
    End Sub

    <Fact>
    Public Sub FixerNumbersTheRowsOfEachYearFromOne()
        Dim file As String = MakeDatabase("ID integer primary key")
        Using form As Form1 = RunFixer(file)
            Assert.Equal(New Long() {1, 2, 3, 1, 2, 1}, ReadPerNo(file))
            ' Timer1 shows what Fixer reached: the last record it looked at.
            GetType(Form1).GetMethod("Timer1_Tick", BindingFlags.NonPublic Or BindingFlags.Instance).Invoke(form, {Nothing, EventArgs.Empty})
            Assert.Equal("Fixing record 5 of 6", form.Controls("Label1").Text)
            Dim bar As ProgressBar = CType(form.Controls("ProgressBar1"), ProgressBar)
            Assert.Equal(6, bar.Maximum)
            Assert.Equal(5, bar.Value)
        End Using
    End Sub

    <Fact>
    Public Sub FixerKeepsTheOldNumbersAndTheProgramWhenItFails()
        Dim file As String = MakeDatabase("ID integer")
        RunFixer(file).Dispose()
        Assert.Equal(New Long() {9, 9, 9, 9, 9, 9}, ReadPerNo(file))
        ' No table to fix: the error ends in the message box, not in an exception on Fixer's thread.
        RunFixer(Path.Combine(Path.GetTempPath(), Guid.NewGuid().ToString() & ".mdb")).Dispose()
    End Sub

    ''' <summary>Table Persons_NH_03to07 with years A,B,A,C,B,A and wrong Per_No.</summary>
    Private Shared Function MakeDatabase(ByVal idColumn As String) As String
        Dim file As String = Path.Combine(Path.GetTempPath(), Guid.NewGuid().ToString() & ".mdb")
        Using conn As New SqliteConnection("Data Source=" & file)
            conn.Open()
            Call New SqliteCommand("create table Persons_NH_03to07 (" & idColumn & ", ACDYEAR_NO text, Per_No integer)", conn).ExecuteNonQuery()
            Dim years As String() = {"A", "B", "A", "C", "B", "A"}
            For i As Integer = 0 To years.Length - 1
                Dim insert As New SqliteCommand("insert into Persons_NH_03to07 values (@id, @year, 9)", conn)
                insert.Parameters.AddWithValue("@id", i + 1)
                insert.Parameters.AddWithValue("@year", years(i))
                insert.ExecuteNonQuery()
            Next
        End Using
        Return file
    End Function

    ''' <summary>Per_No by year, each year's numbers from the lowest.</summary>
    Private Shared Function ReadPerNo(ByVal file As String) As Long()
        Dim perNo As New List(Of Long)
        Using conn As New SqliteConnection("Data Source=" & file)
            conn.Open()
            Dim reader As SqliteDataReader = New SqliteCommand("select Per_No from Persons_NH_03to07 order by ACDYEAR_NO, Per_No", conn).ExecuteReader()
            While reader.Read()
                perNo.Add(reader.GetInt64(0))
            End While
        End Using
        Return perNo.ToArray()
    End Function

    ''' <summary>
    ''' Runs Form1's own Fixer on the file, as the button does, and closes the message box it ends in.
    ''' </summary>
    Private Shared Function RunFixer(ByVal file As String) As Form1
        Dim form As New Form1
        Dim flags As BindingFlags = BindingFlags.NonPublic Or BindingFlags.Instance
        GetType(Form1).GetField("connstring", flags).SetValue(form, "Provider=Microsoft.Jet.OLEDB.4.0;Data Source=" & file)
        Dim fixer As New Thread(Sub() GetType(Form1).GetMethod("Fixer", flags).Invoke(form, Nothing))
        fixer.Start()
        Dim box As Form = WaitForForm(Nothing)
        box.BeginInvoke(New MethodInvoker(AddressOf box.Close))
        Assert.True(fixer.Join(30000), "Fixer did not end when its message box closed")
        Return form
    End Function

    ''' <summary>Waits for an open form of the type given (any form for Nothing) whose window is made.</summary>
    Private Shared Function WaitForForm(ByVal type As Type) As Form
        For tries As Integer = 1 To 300
            For Each open As Form In Application.OpenForms.Cast(Of Form)().ToArray()
                If open.IsHandleCreated AndAlso (type Is Nothing OrElse type.IsInstanceOfType(open)) Then Return open
            Next
            Thread.Sleep(100)
        Next
        Throw New TimeoutException("no form opened")
    End Function
End Class
