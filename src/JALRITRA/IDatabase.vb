Option Explicit On
Option Strict On

Imports System.Runtime.InteropServices

Namespace JALRITRA
''' <summary>
''' COM interface of the host's data connections, matched by type identity, with only the member
''' this extension calls. The interface id is this project's own: the host's type library was not
''' at hand.
''' </summary>
<ComImport()> _
<TypeIdentifier()> _
<Guid("B01A22CB-5455-4172-85BF-A11BC2A6E4A5")> _
Public Interface IDatabase
    Function OpenTable(<[In]()> ByVal ConnectionKind As telnodorConnectionKind, <[In]()> <MarshalAs(UnmanagedType.BStr)> ByVal TableName As String, <[In]()> <MarshalAs(UnmanagedType.BStr)> ByVal IndexFieldName As String) As IDBTable
End Interface
End Namespace
