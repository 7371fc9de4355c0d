' Stand-in for COM class activation, which this machine lacks (Mono has no COM). Compiled in only
' off Windows. Being in the global namespace, it is bound before System.Runtime.InteropServices by
' SyvoVio.vb's unchanged Marshal.GetTypeFromCLSID calls.
Imports System.Runtime.InteropServices

Friend NotInheritable Class Marshal
    ''' <summary>
    ''' The class of this program whose Guid attribute is the CLSID, as a registered COM class would
    ''' be found.
    ''' </summary>
    Public Shared Function GetTypeFromCLSID(ByVal clsid As Guid) As Type
        For Each objType As Type In GetType(Marshal).Assembly.GetTypes()
            If objType.IsClass AndAlso objType.IsDefined(GetType(GuidAttribute), False) AndAlso objType.GUID = clsid Then Return objType
        Next
        Throw New COMException("Class not registered: {" & clsid.ToString() & "}", &H80040154)
    End Function
End Class
