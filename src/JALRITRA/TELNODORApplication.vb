Option Explicit On
Option Strict On

Imports System.Runtime.InteropServices

Namespace JALRITRA
''' <summary>
''' COM interfaces of the host application, matched by type identity, with only the members this
''' extension calls. The host's type library was not at hand, so the interface ids here are this
''' project's own and no DispIds are given.
''' </summary>
<ComImport()> _
<TypeIdentifier()> _
<Guid("6653092B-8B8A-4FA0-BF6E-D22AAB0B2D8D")> _
Public Interface TELNODORApplication
    Function ExtensionMayBeExecuted(<[In]()> <MarshalAs(UnmanagedType.BStr)> ByVal ExtensionGUID As String, <[In]()> ByVal ProcessID As Integer, <[In]()> ByVal IsSecured As Boolean, <MarshalAs(UnmanagedType.BStr)> ByRef ExtensionName As String) As Boolean

    Sub ExtensionError(<[In]()> <MarshalAs(UnmanagedType.BStr)> ByVal ErrorReport As String)

    ReadOnly Property Database As IDatabase
End Interface

<ComImport()> _
<TypeIdentifier()> _
<Guid("0D061405-3E1D-4B54-87B8-3A8DA1A77FF4")> _
Public Interface TELNODORApplication_1
End Interface

<ComImport()> _
<TypeIdentifier()> _
<Guid("BF3A045A-1380-4850-A6A2-38CD281C6D2B")> _
Public Interface TELNODORApplication_2
End Interface

<ComImport()> _
<TypeIdentifier()> _
<Guid("893B8F69-AB4D-43A7-A95C-FC3FCC680A9B")> _
Public Interface TELNODORApplication_3
End Interface

<ComImport()> _
<TypeIdentifier()> _
<Guid("0AB0D8FB-807E-4949-926B-E116E47A9E9C")> _
Public Interface TELNODORApplication_4
End Interface

<ComImport()> _
<TypeIdentifier()> _
<Guid("8CC5C901-4F90-4F58-985C-080376596B4C")> _
Public Interface TELNODORApplication_5
End Interface
End Namespace
