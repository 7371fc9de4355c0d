' Declares an Integer enumeration of ten connection kinds numbered 0 to 9. TypeIdentifier, with
' its scope Guid and full name, lets it be embedded and matched as an equivalent interop type.
Option Explicit On
Option Strict On

Imports System.Runtime.InteropServices

Namespace JALRITRA
<Guid("F94364AB-7795-47C2-A172-7FB2D8E1A735")> _
<TypeIdentifier("b6f1aeec-df36-4fd0-82a2-b1623c906532", "JALRITRA.telnodorConnectionKind")> _
Public Enum telnodorConnectionKind As Integer
    telnodorConNone = 0
    telnodorConData = 1
    telnodorConATRData = 2
    telnodorConLijst = 3
    telnodorConPlan = 4
    telnodorConTemp = 5
    telnodorConHis = 6
    telnodorConNCData = 7
    telnodorConWerk = 8
    telnodorConCustom = 9
End Enum
End Namespace
