' Declares a COM dispatch interface whose members are bound by their DispId values. String
' arguments are marshalled as BSTR, and value arguments and results as VARIANT. TypeIdentifier
' marks it as an embeddable interop type, matched to other declarations by its Guid.
Option Explicit On
Option Strict On

Imports System.Runtime.InteropServices

Namespace JALRITRA
<ComImport()> _
<TypeIdentifier()> _
<Guid("08CA6121-E9CA-400C-9B2D-BCBB77558D4E")> _
Public Interface IDBTable
    <DispId(204)> _
    Function Locate(<[In]()> <MarshalAs(UnmanagedType.BStr)> ByVal KeyFields As String, <[In]()> <MarshalAs(UnmanagedType.Struct)> ByVal KeyValues As Object) As Boolean

    <DispId(208)> _
    Function InsertRecord() As Boolean

    <DispId(210)> _
    Function EditRecord() As Boolean

    <DispId(211)> _
    Sub PostRecord()

    <DispId(216)> _
    Function GetField(<[In]()> <MarshalAs(UnmanagedType.BStr)> ByVal FieldName As String) As <MarshalAs(UnmanagedType.Struct)> Object

    <DispId(217)> _
    Function SetField(<[In]()> <MarshalAs(UnmanagedType.BStr)> ByVal FieldName As String, <[In]()> <MarshalAs(UnmanagedType.Struct)> ByVal FieldValue As Object) As Boolean
End Interface
End Namespace
