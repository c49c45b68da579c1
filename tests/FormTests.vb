' The form as the program joins it, against the SQL Server stand-in from stubs/ on a free port.
' Needs a display with a window manager (xvfb-run and twm), xdotool, and MONO_IOMAP=all.
Public Class FormTests
    Implements IDisposable
    ReadOnly Port As Integer
    ReadOnly Server As Process

    Public Sub New()
        Dim listener As New Net.Sockets.TcpListener(Net.IPAddress.Loopback, 0)
        listener.Start()
        Port = CType(listener.LocalEndpoint, Net.IPEndPoint).Port
        listener.Stop()
        Dim output = New DirectoryInfo(AppDomain.CurrentDomain.BaseDirectory)
        Dim root = output.Parent.Parent.Parent.Parent.FullName
        Dim standIn = Path.Combine(root, "stubs", "bin", output.Parent.Name, "net10.0", "SqlServerStandIn.dll")
        Dim info As New ProcessStartInfo("dotnet", String.Join(" ", standIn, Port, Path.Combine(Path.GetTempPath(), Guid.NewGuid().ToString()), "shop", "sa", "pw", Path.Combine(root, "src", "itemmast.sql"))) With {.UseShellExecute = False, .RedirectStandardOutput = True}
        Server = Process.Start(info)
        Server.StandardOutput.ReadLine()
        ' Columns are item id, item name, print name, selling rate and MRP. Item 3 is inserted
        ' after item 4, and the save test expects 3 to come next after 1.
        Sql("insert into itemmast values (1, 'Rice', 'Rice', 50, 55), (2, 'Sugar', 'rHf', 44, 46), (4, 'Oil', 'Oil', 190, 210), (3, 'Dal', '', 78, 82)")
    End Sub

    Public Sub Dispose() Implements IDisposable.Dispose
        Server.Kill()
    End Sub

    Function Sql(text As String) As DataTable
        Using connection As New SqlConnection("Data Source=127.0.0.1," & Port & ";Initial Catalog=shop;User ID=sa;Password=pw")
            Dim table As New DataTable
            Call New SqlDataAdapter(text, connection).Fill(table)
            Return table
        End Using
    End Function

    Function Settings(folder As String, itemid As String) As String
        ' The settings file's lines are written in this order: database, server with port,
        ' password, user, then the item id to open.
        File.WriteAllLines(Path.Combine(folder, "itemAccess.nmi"), {"shop", "127.0.0.1," & Port, "pw", "sa", itemid})
        Return folder
    End Function

    Function Open(itemid As String) As PriteDex.frmitemUpdate
        Settings(Application.StartupPath, itemid)
        Dim form As New PriteDex.frmitemUpdate
        form.Show()
        Return form
    End Function

    Function Box(form As Form, name As String) As TextBox
        Return CType(form.Controls.Find(name, True)(0), TextBox)
    End Function

    ' Answers the next modal box (MsgBox) with the given result; the list holds True once it did.
    Function Answer(result As DialogResult) As List(Of Boolean)
        Dim answered As New List(Of Boolean), timer As New Timer With {.Interval = 200}
        AddHandler timer.Tick, Sub()
                                   ' The open forms are copied to a list first, because setting
                                   ' DialogResult closes the modal box and so changes OpenForms.
                                   ' The timer stops after the first box, so each call answers
                                   ' exactly one.
                                   For Each modal In Application.OpenForms.Cast(Of Form).ToList().Where(Function(f) f.Modal)
                                       modal.DialogResult = result
                                       answered.Add(True)
                                       timer.Stop()
                                   Next
                               End Sub
        timer.Start()
        Return answered
    End Function

    Sub Save(form As Form, printName As String, result As DialogResult)
        Box(form, "txtPrintName").Text = printName
        Answer(result)
        ' PerformClick runs the save handler at once. The message box it shows pumps messages,
        ' which lets the Answer timer tick and close it.
        CType(form.Controls.Find("BtnSave", True)(0), Button).PerformClick()
    End Sub

    ' Runs a copy of the built program in a folder of its own, pressing keys now and then; True if it
    ' ended by itself within 30 seconds.
    Function RunProgram(itemid As String, keys As String) As Boolean
        ' Each run gets its own folder, so its settings file cannot clash with the one in the
        ' test's startup folder or another run's.
        Dim folder = Directory.CreateDirectory(Path.Combine(Path.GetTempPath(), Guid.NewGuid().ToString())).FullName
        File.Copy(GetType(PriteDex.frmitemUpdate).Assembly.Location, Path.Combine(folder, "PriteDex.exe"))
        Dim program = Process.Start("mono", Path.Combine(Settings(folder, itemid), "PriteDex.exe"))
        Dim screen = System.Windows.Forms.Screen.PrimaryScreen.Bounds
        For i = 1 To 30
            ' Keys are sent again before each one-second wait, 30 times at most, until the program
            ' exits.
            If keys IsNot Nothing Then Process.Start("xdotool", $"mousemove {screen.Width \ 2} {screen.Height \ 2} key {keys}").WaitForExit()
            If program.WaitForExit(1000) Then Return True
        Next
        program.Kill()
        Return False
    End Function

    <Fact>
    Public Sub OpenShowsTheItemNamedInTheSettings()
        Dim form = Open("2")
        Assert.Equal({"Sugar", "rHf", "44", "46"}, {"txtItemName", "txtPrintName", "txtSelrate", "txtMRP"}.Select(Function(n) Box(form, n).Text))
        Assert.False(Box(form, "txtItemid").Enabled)
        form.Close()
    End Sub

    <Fact>
    Public Sub AnItemThatIsNotThereEndsTheProgram()
        ' Item 99 is never inserted, so the program must close by itself without any key being
        ' pressed.
        Assert.True(RunProgram("99", Nothing))
    End Sub

    <Fact>
    Public Sub ExitEndsTheProgram()
        Assert.True(RunProgram("2", "alt+x"))
    End Sub

    <Fact>
    Public Sub SaveWritesTheShownItemAndYesOffersTheNextUntilNoneIsLeft()
        Dim form = Open("1")
        Box(form, "txtSelrate").Text = "51"
        Box(form, "txtMRP").Text = "56"
        Save(form, "ms;", DialogResult.Yes)
        Dim rows = Sql("select * from itemmast order by itemid").Rows
        ' Only item 1 changes, taking the new print name and rates. Item 2 stays as inserted.
        Assert.Equal({"1", "Rice", "ms;", "51", "56"}, rows(0).ItemArray.Select(Function(v) v.ToString()))
        Assert.Equal({"2", "Sugar", "rHf", "44", "46"}, rows(1).ItemArray.Select(Function(v) v.ToString()))
        ' Answering Yes shows item 3 next even though item 4 was inserted before it.
        Assert.Equal({"3", "Dal", ""}, {"txtItemid", "txtItemName", "txtPrintName"}.Select(Function(n) Box(form, n).Text))
        Save(form, "gUg;G", DialogResult.Yes)
        Assert.Equal("4", Box(form, "txtItemid").Text)
        Save(form, "vz;zz", DialogResult.Yes)
        ' After item 4 there is no item left, so saving with Yes disposes the form.
        Assert.True(form.IsDisposed)
    End Sub

    <Fact>
    Public Sub SaveAnsweredNoClosesTheForm()
        Dim form = Open("2")
        Save(form, "rHf;", DialogResult.No)
        Assert.True(form.IsDisposed)
    End Sub

    <Fact>
    Public Sub ReturnDTShowsARefusedStatementAndReturnsNothing()
        Dim form = Open("2")
        Dim answered = Answer(DialogResult.OK)
        Assert.Null(form.ReturnDT("select * from nosuchtable"))
        Assert.Equal({True}, answered)
        form.Close()
    End Sub

    <Fact>
    Public Sub EnterMovesFocusToTheNextBox()
        Settings(Application.StartupPath, "2")
        Dim form As New PriteDex.frmitemUpdate, focused As String = Nothing
        ' On the first tick the timer focuses txtItemName and sends Enter. On the next tick, 500
        ' ms later, it records which control has focus and closes the form.
        Dim timer As New Timer With {.Interval = 500}
        AddHandler timer.Tick, Sub()
                                   If focused Is Nothing Then
                                       Box(form, "txtItemName").Focus()
                                       SendKeys.Send("{ENTER}")
                                       focused = ""
                                   Else
                                       focused = form.ActiveControl.Name
                                       timer.Stop()
                                       form.Close()
                                   End If
                               End Sub
        timer.Start()
        ' Application.Run gives the form a message loop, which SendKeys and the timer need, and it
        ' returns once the timer closes the form.
        Application.Run(form)
        Assert.Equal("txtPrintName", focused)
    End Sub
End Class
