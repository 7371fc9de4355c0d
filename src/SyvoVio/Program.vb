Namespace SyvoVio
''' <summary>
''' The start: the host runs the exe, which prints its description in info mode and otherwise
''' shows its main window.
''' </summary>
Module Program
    <STAThread()> _
    Sub Main()
        Dim blnInfoMode As Boolean
        Dim strExeInfo As String = Nothing
        TELNODOR.Initialize("F3316478-605D-4025-B052-31ECEBE6AAA2", False, False, False, True, blnInfoMode, strExeInfo)
        If blnInfoMode Then
            Console.Write(strExeInfo)
        Else
            Application.Run(New SyvoVioMainFormBase())
        End If
    End Sub
End Module
End Namespace
