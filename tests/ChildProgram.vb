Imports SyvoVio

''' <summary>
''' Started by the tests as a child process "mono Tests.exe CASE host 3" (or "CASE" alone), since a
''' refusal or an error report ends the process, which the test host must survive.
''' </summary>
Module ChildProgram
    Sub Main(ByVal args As String())
        Dim blnInfoMode As Boolean
        Dim strExeInfo As String = Nothing
        TELNODOR.Initialize(ExtensionTests.GUID, False, args(0) = "secured", False, True, blnInfoMode, strExeInfo)
        Dim objForm As New SyvoVioMainFormBase()
        Select Case args(0)
            Case "secured"
                Console.Write(TELNODOR.Instance Is Nothing)
            Case "ui"
                Dim objTimer As New Timer() With {.Interval = 100, .Enabled = True}
                AddHandler objTimer.Tick, AddressOf ThrowWrapped
            Case "unthrown"
                Dim objTimer As New Timer() With {.Interval = 100, .Enabled = True}
                AddHandler objTimer.Tick, Sub() Throw New InvalidOperationException("outer", New ArgumentException("inner"))
            Case "one"
                Console.Write(TELNODOR.Instance.DebugMode)
                Return
            Case "domain"
                AddHandler objForm.Shown, Sub() Call New Threading.Thread(Sub() Throw New ArgumentException("thread")).Start()
        End Select
        Application.Run(objForm)
    End Sub

    Private Sub ThrowWrapped(sender As Object, e As EventArgs)
        Try
            Throw New ArgumentException("inner")
        Catch ex As ArgumentException
            Throw New InvalidOperationException("outer", ex)
        End Try
    End Sub
End Module
