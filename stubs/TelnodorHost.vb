' Stand-in for the TELNODOR host application, a whole host program that is not rebuilt here.
' Compiled in only off Windows, it lets the extension connect, ask permission, report errors and
' use tables. The tables come from one DataSet XML file (written with its schema) named by the
' environment variable TELNODOR_DATA_FILE; every connection kind opens that same file.
Imports System.Globalization
Imports System.Runtime.InteropServices

Namespace TelnodorHost
''' <summary>
''' The host's application class, registered under the unnumbered CLSID; the numbered ones are
''' its subclasses below.
''' </summary>
<Guid("A94285D8-6DE4-4705-AEC4-192C6870C61F")> _
Public Class TelnodorApplication
    Implements JALRITRA.TELNODORApplication, JALRITRA.TELNODORApplication_1, JALRITRA.TELNODORApplication_2,
               JALRITRA.TELNODORApplication_3, JALRITRA.TELNODORApplication_4, JALRITRA.TELNODORApplication_5

    ''' <summary>
    ''' No licence can be had here, so a secured extension is refused; the others run under the
    ''' name they gave.
    ''' </summary>
    Public Function ExtensionMayBeExecuted(ByVal ExtensionGUID As String, ByVal ProcessID As Integer, ByVal IsSecured As Boolean, ByRef ExtensionName As String) As Boolean Implements JALRITRA.TELNODORApplication.ExtensionMayBeExecuted
        Return Not IsSecured
    End Function

    Public Sub ExtensionError(ByVal ErrorReport As String) Implements JALRITRA.TELNODORApplication.ExtensionError
        Console.Error.WriteLine(ErrorReport)
        Console.Error.Flush()
    End Sub

    Public ReadOnly Property Database As JALRITRA.IDatabase Implements JALRITRA.TELNODORApplication.Database
        Get
            Return New Database()
        End Get
    End Property
End Class

<Guid("8310546C-3E7F-4552-A25E-9B506CD75602")> Public Class TelnodorApplication1 : Inherits TelnodorApplication : End Class
<Guid("96E3646D-48E6-41D7-8EFA-2808D37D49F1")> Public Class TelnodorApplication2 : Inherits TelnodorApplication : End Class
<Guid("05387877-5B25-4F68-9607-4588DB22DE88")> Public Class TelnodorApplication3 : Inherits TelnodorApplication : End Class
<Guid("9A73818A-FA77-495D-A6DF-3F536BBDEB1A")> Public Class TelnodorApplication4 : Inherits TelnodorApplication : End Class
<Guid("E3F7BDC5-9E11-4E70-8F35-FB5940752212")> Public Class TelnodorApplication5 : Inherits TelnodorApplication : End Class

Public Class Database
    Implements JALRITRA.IDatabase

    Public Function OpenTable(ByVal ConnectionKind As JALRITRA.telnodorConnectionKind, ByVal TableName As String, ByVal IndexFieldName As String) As JALRITRA.IDBTable Implements JALRITRA.IDatabase.OpenTable
        Return New Table(TableName)
    End Function
End Class

''' <summary>
''' One table of the data file, with a current record and the record being inserted or edited.
''' </summary>
Public Class Table
    Implements JALRITRA.IDBTable

    Private ReadOnly strPath As String = Environment.GetEnvironmentVariable("TELNODOR_DATA_FILE")
    Private ReadOnly objDataSet As New DataSet()
    Private ReadOnly objTable As DataTable
    Private objCurrent As DataRow
    Private objEditing As DataRow

    Sub New(ByVal strTableName As String)
        objDataSet.ReadXml(strPath, XmlReadMode.ReadSchema)
        objTable = objDataSet.Tables(strTableName)
        If objTable Is Nothing Then Throw New ArgumentException("No table " & strTableName & " in " & strPath)
    End Sub

    Public Function Locate(ByVal KeyFields As String, ByVal KeyValues As Object) As Boolean Implements JALRITRA.IDBTable.Locate
        Dim strKey As String = Convert.ToString(KeyValues, CultureInfo.InvariantCulture)
        For Each objRow As DataRow In objTable.Rows
            If Convert.ToString(objRow(KeyFields), CultureInfo.InvariantCulture) = strKey Then
                objCurrent = objRow
                Return True
            End If
        Next
        Return False
    End Function

    Public Function InsertRecord() As Boolean Implements JALRITRA.IDBTable.InsertRecord
        objEditing = objTable.NewRow()
        Return True
    End Function

    Public Function EditRecord() As Boolean Implements JALRITRA.IDBTable.EditRecord
        objEditing = objCurrent
        objEditing.BeginEdit()
        Return True
    End Function

    Public Function SetField(ByVal FieldName As String, ByVal FieldValue As Object) As Boolean Implements JALRITRA.IDBTable.SetField
        objEditing(FieldName) = If(FieldValue, DBNull.Value)
        Return True
    End Function

    Public Sub PostRecord() Implements JALRITRA.IDBTable.PostRecord
        If objEditing.RowState = DataRowState.Detached Then
            objTable.Rows.Add(objEditing)
        Else
            objEditing.EndEdit()
        End If
        objCurrent = objEditing
        objEditing = Nothing
        objDataSet.WriteXml(strPath, XmlWriteMode.WriteSchema)
    End Sub

    Public Function GetField(ByVal FieldName As String) As Object Implements JALRITRA.IDBTable.GetField
        If objCurrent.IsNull(FieldName) Then Return Nothing
        Return objCurrent(FieldName)
    End Function
End Class
End Namespace
