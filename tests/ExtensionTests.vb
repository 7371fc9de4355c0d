Imports System.Data
Imports System.Diagnostics
Imports System.IO
Imports System.Reflection
Imports SyvoVio

''' <summary>
''' Some tests here run in the test process against the shared static TELNODOR state. Others start a
''' child process through Run, because a refusal or an error report ends the process. Tests that use
''' TELNODOR.Instance call Connect first, so state left by an earlier test does not carry over.
''' </summary>
Public Class ExtensionTests
    ''' <summary>
    ''' ChildProgram passes this same value to Initialize, and Program.vb uses it too, so the child
    ''' processes and the test process present one extension to the host.
    ''' </summary>
    Public Const GUID As String = "F3316478-605D-4025-B052-31ECEBE6AAA2"

    ''' <summary>
    ''' Initialize as an unsecured extension, and drop the TELNODOR of an earlier test (a closed
    ''' main window leaves it disconnected), so the next use of Instance connects again. The test
    ''' host has no entry assembly, so the version is that of SyvoVio.exe, as when the host starts it.
    ''' </summary>
    Private Shared Sub Connect()
        Dim blnInfoMode As Boolean
        TELNODOR.Initialize(GUID, False, False, False, True, blnInfoMode, Nothing)
        ' The private field is reached by name, so renaming it in TELNODOR makes GetField return
        ' Nothing and this line throw a NullReferenceException.
        GetType(TELNODOR).GetField("_Instance", BindingFlags.NonPublic Or BindingFlags.Static).SetValue(Nothing, Nothing)
        TELNODOR.EXTENSION_NAME = Nothing
        GetType(TELNODOR).GetField("strEXTENSION_VERSION", BindingFlags.NonPublic Or BindingFlags.Static).SetValue(Nothing, FileVersionInfo.GetVersionInfo(GetType(TELNODOR).Assembly.Location).FileVersion)
    End Sub

    ''' <summary>
    ''' Runs an exe of the test folder (the test host runs a shadow copy of this one) and gives
    ''' "exit code:standard output".
    ''' </summary>
    Private Shared Function Run(ByVal strExe As String, ByVal strArgs As String, ByRef strError As String) As String
        ' The exe path is quoted so spaces in the test folder survive. The arguments are appended
        ' unquoted, so "secured host 3" arrives as three args, with args(0) = "secured".
        Dim objInfo As New ProcessStartInfo("mono", """" & Path.Combine(AppDomain.CurrentDomain.BaseDirectory, strExe) & """ " & strArgs) With {
            .UseShellExecute = False, .RedirectStandardOutput = True, .RedirectStandardError = True}
        Using objProcess As Process = Process.Start(objInfo)
            ' Both pipes are read asynchronously before waiting, so a child that fills one pipe
            ' buffer cannot stall while the other pipe is read.
            Dim objOutput = objProcess.StandardOutput.ReadToEndAsync()
            Dim objError = objProcess.StandardError.ReadToEndAsync()
            ' After 60 seconds a hung child is killed and the assertion fails, so the test run
            ' goes on.
            Dim blnExited As Boolean = objProcess.WaitForExit(60000)
            If Not blnExited Then objProcess.Kill()
            Assert.True(blnExited)
            strError = objError.Result
            ' For example, exit code 0 and output "False" give "0:False".
            Return objProcess.ExitCode & ":" & objOutput.Result
        End Using
    End Function

    Private Shared Function Find(Of T As Control)(ByVal objForm As Form, ByVal strName As String) As T
        ' The search includes nested controls, such as the labels inside pnlTopPanel. An absent
        ' name makes index 0 throw, so a renamed control fails the test here.
        Return DirectCast(objForm.Controls.Find(strName, True)(0), T)
    End Function

    Private Shared Sub ShowAndWait(ByVal objForm As Form)
        objForm.Show()
        ' There is no Application.Run in the test process, so a fixed 20 passes of the message
        ' loop let the form process its show and layout messages.
        For intI As Integer = 1 To 20
            Application.DoEvents()
        Next
    End Sub

    <Fact>
    Public Sub InfoModePrintsTheDescriptionAndOtherwiseNormaal()
        Dim strError As String = Nothing
        Dim strExpected As String = vbCrLf & vbCrLf & "GUID     = " & GUID & vbCrLf & "VERSION  = 1.0.0.0" & vbCrLf &
            "GENERIC  = NO" & vbCrLf & "VISIBLE  = YES" & vbCrLf & "BLOCKING = NO" & vbCrLf & "SECURED  = NO" & vbCrLf
        ' With "/info", Program writes the description and ends with exit code 0.
        Assert.Equal("0:" & strExpected, Run("SyvoVio.exe", "/info", strError))

        ' The flag starts as True, so the assertion below proves that Initialize sets it to False
        ' without the switch.
        Dim blnInfoMode As Boolean = True
        Dim strExeInfo As String = Nothing
        TELNODOR.Initialize(GUID, False, False, False, True, blnInfoMode, strExeInfo)
        Assert.False(blnInfoMode)
        Assert.Equal("NORMAAL", strExeInfo)
    End Sub

    <Fact>
    Public Sub HostAllowsAnUnsecuredExtension()
        Connect()
        Assert.False(TELNODOR.Instance.DebugMode)
        Assert.Equal("Plan-de-CAMpagne uitbreiding", TELNODOR.EXTENSION_NAME)
        Dim strError As String = Nothing
        ' The "one" case prints DebugMode and returns before Application.Run, so the child exits
        ' with 0 after writing only False.
        Assert.Equal("0:False", Run("Tests.exe", "one", strError))
    End Sub

    <Fact>
    Public Sub HostRefusalEndsTheProcess()
        Dim strError As String = Nothing
        ' Here the child passes True as the secured flag, and the host refuses any secured
        ' extension. The process ends before the child's Console.Write, so the output after the
        ' colon is empty.
        Assert.Equal("137:", Run("Tests.exe", "secured host 3", strError))
    End Sub

    <Fact>
    Public Sub MainWindowShowsTheHeaderLaysOutALogoAndClosesOnAnnuleren()
        Connect()
        Dim objForm As New SyvoVioMainFormBase()
        ShowAndWait(objForm)
        Assert.Equal("DalnoRen uitbreiding", objForm.Text)
        Assert.Equal("Plan-de-CAMpagne uitbreiding", Find(Of Label)(objForm, "lblTopPanelExtensionName").Text)
        Assert.Equal("Versie " & TELNODOR.EXTENSION_VERSION, Find(Of Label)(objForm, "lblTopPanelExtensionVersion").Text)

        objForm.ExtensionCustomerLogo = New Bitmap(300, 50)
        Dim objLogo As PictureBox = Find(Of PictureBox)(objForm, "pctbxTopPanelLogo")
        Dim objCustomerLogo As PictureBox = Find(Of PictureBox)(objForm, "pctbxTopPanelCustomerLogo")
        ' A box of 122 pixels placed 126 to the left of the main logo leaves a 4 pixel gap between
        ' the two logos.
        Assert.Equal(122, objCustomerLogo.Width)
        Assert.Equal(objLogo.Left - 126, objCustomerLogo.Left)

        ' After widening, the main logo must keep its distance of 126 from the panel's right edge.
        objForm.Width += 100
        Application.DoEvents()
        Assert.Equal(Find(Of Panel)(objForm, "pnlTopPanel").Width - 126, objLogo.Left)

        Find(Of Button)(objForm, "bttnBottomPanelCancel").PerformClick()
        Application.DoEvents()
        ' Closing a form opened with Show disposes it, so IsDisposed shows that the cancel button
        ' closed the window.
        Assert.True(objForm.IsDisposed)
    End Sub

    <Fact>
    Public Sub MainWindowWithoutHeaderPutsNameAndVersionInTheCaption()
        Connect()
        ' Both flags are set in the initializer, so they apply before the first Show.
        Using objForm As New SyvoVioMainFormBase() With {.ExtensionShowTopPanel = False, .ExtensionShowProgress = False}
            ShowAndWait(objForm)
            Assert.Equal("Plan-de-CAMpagne uitbreiding - Versie " & TELNODOR.EXTENSION_VERSION, objForm.Text)
            Assert.False(Find(Of Panel)(objForm, "pnlTopPanel").Visible)
            Assert.False(Find(Of ProgressBar)(objForm, "pbBottomPanelProgress").Visible)
        End Using
    End Sub

    <Fact>
    Public Sub AddedControlsGetTheFlatLookButTheHeaderDoesNot()
        Using objSubForm As New SyvoVioSubFormBase(), objMainForm As New SyvoVioMainFormBase()
            Dim objLabel As New Label()
            Dim objButton As New Button()
            objSubForm.Controls.Add(objLabel)
            objSubForm.Controls.Add(objButton)
            Assert.Equal(FlatStyle.Flat, objLabel.FlatStyle)
            Assert.Equal(FlatStyle.Flat, objButton.FlatStyle)

            Dim objMainButton As New Button()
            objMainForm.Controls.Add(objMainButton)
            Assert.Equal(FlatStyle.Flat, objMainButton.FlatStyle)
            ' This line checks that the header label keeps Standard even though the main form
            ' flattens controls added to it.
            Assert.Equal(FlatStyle.Standard, Find(Of Label)(objMainForm, "lblTopPanelExtensionName").FlatStyle)
        End Using
    End Sub

    <Theory>
    <InlineData("ui", "Message: outer", "Message: inner")>
    <InlineData("unthrown", "Message: outer", "Message: inner")>
    <InlineData("domain", "Message: thread", "Type: System.ArgumentException")>
    Public Sub UnhandledErrorIsReportedToTheHostAndEndsTheProcess(ByVal strCase As String, ByVal strReport1 As String, ByVal strReport2 As String)
        Dim strError As String = Nothing
        ' In "ui" and "unthrown" a timer throws an exception that wraps another, and the report
        ' must name both. In "domain" the exception is thrown on a separate thread.
        Assert.Equal("137:", Run("Tests.exe", strCase & " host 3", strError))
        ' strError holds the child's standard error, where the host's ExtensionError writes each
        ' report.
        Assert.Contains(strReport1, strError)
        Assert.Contains(strReport2, strError)
    End Sub

    ''' <summary>
    ''' A data file for the host stand-in with one table, Artikel, keyed on Code.
    ''' </summary>
    Private Shared Sub WriteDataFile()
        ' There is one column for each getter type, so every Put and Get pair has a matching
        ' field.
        Dim objTable As New DataTable("Artikel")
        objTable.Columns.Add("Code", GetType(String))
        objTable.Columns.Add("Naam", GetType(String))
        objTable.Columns.Add("Aantal", GetType(Integer))
        objTable.Columns.Add("Prijs", GetType(Double))
        objTable.Columns.Add("Actief", GetType(Boolean))
        objTable.Columns.Add("Datum", GetType(Date))
        objTable.Rows.Add("A1", "Bout", 12, 0.25, True, New Date(2026, 3, 1))
        Dim objDataSet As New DataSet()
        objDataSet.Tables.Add(objTable)
        Dim strPath As String = Path.Combine(Path.GetTempPath(), "SyvoVioTests.xml")
        ' The schema is written so that ReadSchema restores the column types. Without it, the
        ' columns would be inferred as strings.
        objDataSet.WriteXml(strPath, XmlWriteMode.WriteSchema)
        ' Table reads this variable and the file each time it is constructed, so the variable must
        ' be set before the TELNODORTable below is created.
        Environment.SetEnvironmentVariable("TELNODOR_DATA_FILE", strPath)
    End Sub

    <Fact>
    Public Sub TableAppendsAndEditsRecordsThatReadBackTyped()
        WriteDataFile()
        Connect()
        Dim objTable As New TELNODORTable("Artikel", "Code")
        Assert.True(objTable.Append())
        objTable.PutStr("Code", "A3")
        objTable.PutStr("Naam", "Ring")
        objTable.PutInt("Aantal", 7)
        objTable.PutDbl("Prijs", 1.5)
        objTable.PutBool("Actief", True)
        objTable.PutBool("Datum", New Date(2026, 5, 3))
        ' Each post writes the whole data set back to the file, so the second TELNODORTable at the
        ' next step reads the appended and edited rows from disk.
        objTable.Post()
        Assert.True(objTable.Seek("A1"))
        Assert.True(objTable.Edit())
        objTable.PutInt("Aantal", 11)
        objTable.Post()

        Dim objReread As New TELNODORTable("Artikel", "Code")
        Assert.False(objReread.Seek("A9"))
        Assert.True(objReread.Seek("A3"))
        Assert.Equal("Ring", objReread.GetStr("Naam"))
        Assert.Equal(7, objReread.GetInt("Aantal"))
        Assert.Equal(1.5, objReread.GetDbl("Prijs"))
        Assert.True(objReread.GetBool("Actief"))
        Assert.Equal(New Date(2026, 5, 3), objReread.GetDateTime("Datum"))
        Assert.True(objReread.Seek("A1"))
        Assert.Equal(11, objReread.GetInt("Aantal"))
    End Sub

    <Fact>
    Public Sub TableReadsAValueOfAnotherTypeAsTheGettersEmptyValue()
        WriteDataFile()
        Connect()
        Dim objTable As New TELNODORTable("Artikel", "Code")
        Assert.True(objTable.Seek("A1"))
        ' Reading a field through a getter of another type yields that getter's empty value: "",
        ' 0, 0.0, False or Date.MinValue.
        Assert.Equal("", objTable.GetStr("Aantal"))
        Assert.Equal(0, objTable.GetInt("Prijs"))
        Assert.Equal(0.0, objTable.GetDbl("Aantal"))
        Assert.False(objTable.GetBool("Naam"))
        Assert.Equal(Date.MinValue, objTable.GetDateTime("Naam"))
    End Sub
End Class
