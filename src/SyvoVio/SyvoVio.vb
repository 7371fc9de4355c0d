' Connects an extension process to a COM host application and wraps host database tables for
' record access. Initialize stores the extension's flags in shared fields and builds an info text.
' The first use of TELNODOR.Instance or App then runs the private constructor, which binds a host
' COM object chosen by the command line and asks the host whether this process may run.
' TELNODORTable opens a host table through App and reads or writes fields of the host's current
' record. RaiseUnhandledExceptionError sends a formatted error report to the host and ends the
' process.
Option Strict On
Imports System.Windows.Forms
Imports System.Reflection
Imports System.Diagnostics
Imports System.Text.RegularExpressions
Imports System.Runtime.InteropServices


Namespace SyvoVio

Public Class TELNODOR

    Private Shared strEXTENSION_NAME As String
    Public Shared Property EXTENSION_NAME() As String
        Get
            Return strEXTENSION_NAME
        End Get
        Set(ByVal value As String)
            strEXTENSION_NAME = value
        End Set
    End Property

    Private Shared strEXTENSION_VERSION As String
    Public Shared ReadOnly Property EXTENSION_VERSION() As String
        Get
            If strEXTENSION_VERSION Is Nothing Then
                ' Computed on first read and cached afterwards. The value is the file version of
                ' the entry assembly, meaning the executable that loaded this code.
                strEXTENSION_VERSION = FileVersionInfo.GetVersionInfo(Assembly.GetEntryAssembly.Location).FileVersion
            End If
            Return strEXTENSION_VERSION
        End Get
    End Property

    Private Shared strEXTENSION_GUID As String
    Public Shared Property EXTENSION_GUID() As String
        Get
            Return strEXTENSION_GUID
        End Get
        Set(ByVal value As String)
            strEXTENSION_GUID = value
        End Set
    End Property

    Private Shared blnEXTENSION_IS_BLOCKING As Boolean
    Public Shared Property EXTENSION_IS_BLOCKING() As Boolean
        Get
            Return blnEXTENSION_IS_BLOCKING
        End Get
        Set(ByVal value As Boolean)
            blnEXTENSION_IS_BLOCKING = value
        End Set
    End Property

    Private Shared blnEXTENSION_IS_SECURED As Boolean
    Public Shared Property EXTENSION_IS_SECURED() As Boolean
        Get
            Return blnEXTENSION_IS_SECURED
        End Get
        Set(ByVal value As Boolean)
            blnEXTENSION_IS_SECURED = value
        End Set
    End Property

    Private Shared blnEXTENSION_IS_GENERIC As Boolean
    Public Shared Property EXTENSION_IS_GENERIC() As Boolean
        Get
            Return blnEXTENSION_IS_GENERIC
        End Get
        Set(ByVal value As Boolean)
            blnEXTENSION_IS_GENERIC = value
        End Set
    End Property

    Private Shared blnEXTENSION_HAS_FORM As Boolean
    Public Shared Property EXTENSION_HAS_FORM() As Boolean
        Get
            Return blnEXTENSION_HAS_FORM
        End Get
        Set(ByVal value As Boolean)
            blnEXTENSION_HAS_FORM = value
        End Set
    End Property

    ''' <summary>
    ''' Created on first access to Instance. The check and the assignment are not locked, so the
    ''' first access should come from a single thread.
    ''' </summary>
    Private Shared _Instance As TELNODOR
    Public Shared ReadOnly Property Instance As TELNODOR
        Get
            If _Instance Is Nothing Then
                _Instance = New TELNODOR()
            End If

            Return _Instance

        End Get
    End Property

    ''' <summary>
    ''' Reading App builds the singleton if needed. It returns the host object typed as the
    ''' unnumbered TELNODORApplication interface.
    ''' </summary>
    Public Shared ReadOnly Property App As JALRITRA.TELNODORApplication
        Get
            Return Instance.TelnodorApplication
        End Get
    End Property

    Private blnDebugMode As Boolean
    Private objTelnodorApplication As Object


    Private Sub New()
        Dim objArgs As String() = Environment.GetCommandLineArgs()
        ' Debug mode is on when there are no arguments beyond the executable path, or when the
        ' first argument is /INFO in any case. For example, "ext.exe" and "ext.exe /info x" give
        ' True, while "ext.exe a 3" gives False. OrElse keeps objArgs(1) from being read when it
        ' does not exist.
        blnDebugMode = (objArgs.Count = 1 OrElse objArgs(1).ToUpper = "/INFO")
        ' The host object must exist before the permission call below, because TelnodorApplication
        ' only casts the stored object.
        CreateTelnodorApplicationObject()
        Dim strExtName As String = "Plan-de-CAMpagne uitbreiding"
        ' EXTENSION_GUID and EXTENSION_IS_SECURED are read here, so Initialize must have run
        ' before Instance, App or a TELNODORTable is first used. If the host refuses, the process is
        ' killed inside the constructor and EXTENSION_NAME stays unset.
        If (TelnodorApplication.ExtensionMayBeExecuted(EXTENSION_GUID, Process.GetCurrentProcess.Id, EXTENSION_IS_SECURED, strExtName) = False) Then
            ' Kill ends the process at once, so no later code in the caller runs.
            Process.GetCurrentProcess.Kill()
        Else
            EXTENSION_NAME = strExtName
        End If

    End Sub


    ' Method to instantiate the TELNODORApplication object
    '
    ' Methode ontwikkeld om te kunnen kiezen uit de TELNODOR running objects ipv altijd de eerste
    '******************************************************************************************************************************
    Private Sub CreateTelnodorApplicationObject()

        ' In debug mode the first numbered CLSID is used no matter what the arguments are.
        If blnDebugMode Then
            Me.objTelnodorApplication = CType(Activator.CreateInstance(Marshal.GetTypeFromCLSID(New Guid("8310546C-3E7F-4552-A25E-9B506CD75602"))), JALRITRA.TELNODORApplication_1)

        Else


            Dim Args() As String = System.Environment.GetCommandLineArgs()

            ' Outside debug mode the third command-line argument picks the host interface to bind:
            ' "1" to "5" select a numbered CLSID, and any other value, or none, selects the unnumbered one.
            If Args.Length < 3 Then ReDim Preserve Args(2)
            ' After ReDim Preserve pads the array, Args(2) can be Nothing. VB string equality
            ' treats Nothing as an empty string, so the comparisons fall through to Else without
            ' an exception. For example, "ext.exe a 4" binds TELNODORApplication_4.
            If Args(2) = "1" Then
                Me.objTelnodorApplication = CType(Activator.CreateInstance(Marshal.GetTypeFromCLSID(New Guid("8310546C-3E7F-4552-A25E-9B506CD75602"))), JALRITRA.TELNODORApplication_1)

            ElseIf Args(2) = "2" Then
                Me.objTelnodorApplication = CType(Activator.CreateInstance(Marshal.GetTypeFromCLSID(New Guid("96E3646D-48E6-41D7-8EFA-2808D37D49F1"))), JALRITRA.TELNODORApplication_2)

            ElseIf Args(2) = "3" Then
                Me.objTelnodorApplication = CType(Activator.CreateInstance(Marshal.GetTypeFromCLSID(New Guid("05387877-5B25-4F68-9607-4588DB22DE88"))), JALRITRA.TELNODORApplication_3)

            ElseIf Args(2) = "4" Then
                Me.objTelnodorApplication = CType(Activator.CreateInstance(Marshal.GetTypeFromCLSID(New Guid("9A73818A-FA77-495D-A6DF-3F536BBDEB1A"))), JALRITRA.TELNODORApplication_4)

            ElseIf Args(2) = "5" Then
                Me.objTelnodorApplication = CType(Activator.CreateInstance(Marshal.GetTypeFromCLSID(New Guid("E3F7BDC5-9E11-4E70-8F35-FB5940752212"))), JALRITRA.TELNODORApplication_5)

            Else
                ' The object is stored as Object. The later CType in TelnodorApplication requires
                ' whichever object was created here to also support TELNODORApplication, or that
                ' cast throws.
                Me.objTelnodorApplication = CType(Activator.CreateInstance(Marshal.GetTypeFromCLSID(New Guid("A94285D8-6DE4-4705-AEC4-192C6870C61F"))), JALRITRA.TELNODORApplication)

            End If

        End If

    End Sub

    ''' <summary>
    ''' After this call TelnodorApplication returns Nothing. App, the permission check and
    ''' ExtensionError calls then fail with a null reference.
    ''' </summary>
    Public Sub DisconnectCom()
        ' make sure the object is destroyed when this class is otherwise deleted
        ' (normally handled by the garbage collector) Tricky when using reflection
        objTelnodorApplication = Nothing
    End Sub

    ' The DebugMode property indicates whether this application is in the development
    ' environment or normal mode. 
    '***********************************************************************************************************
    ReadOnly Property DebugMode As Boolean
        Get
            Return Me.blnDebugMode
        End Get
    End Property

    Private ReadOnly Property TelnodorApplication As JALRITRA.TELNODORApplication
        Get
            ' CType passes Nothing through as Nothing and throws if the stored object does not
            ' support the interface.
            Return CType(objTelnodorApplication, JALRITRA.TELNODORApplication)
        End Get
    End Property

    ' The Instantiate method acts as the entry point for reflection
    ' When instantiated via reflection, the desktop state object will be
    ' injected with the TELNODOR application object
    '***********************************************************************************************************
    Sub Instantiate()

    End Sub


    ''' <summary>
    ''' Copies the five flags into the shared properties. blnInfoMode and strExeInfo are returned
    ''' through ByRef. strExeInfo is "NORMAAL" unless info mode is on, in which case it holds the
    ''' property listing.
    ''' </summary>
    Public Shared Sub Initialize(
                        ByVal strGUID As String,
                        ByVal blnIsBlocking As Boolean,
                        ByVal blnIsSecured As Boolean,
                        ByVal blnIsGeneric As Boolean,
                        ByVal blnHasForm As Boolean,
                        ByRef blnInfoMode As Boolean,
                        ByRef strExeInfo As String)


        EXTENSION_GUID = strGUID
        EXTENSION_IS_BLOCKING = blnIsBlocking
        EXTENSION_IS_SECURED = blnIsSecured
        EXTENSION_IS_GENERIC = blnIsGeneric
        EXTENSION_HAS_FORM = blnHasForm

        'There can be only one command line parameter.
        'For this parameter to be valid, it should be "/info",
        'as part of the reverse enginering activity
        blnInfoMode = False
        ' This test is stricter than the debug test in the constructor: it needs exactly one
        ' argument, and that argument must be /INFO. "ext.exe /info x" is debug mode there but not
        ' info mode here.
        If Environment.GetCommandLineArgs().Count = 2 AndAlso Environment.GetCommandLineArgs()(1).ToUpper = "/INFO" Then
            blnInfoMode = True
        End If

        strExeInfo = "NORMAAL"
        If blnInfoMode = True Then
            Dim strBlocking As String
            Dim strVisible As String
            Dim strGeneric As String
            ' After upper-casing, everything except hex digits and hyphens is removed, so
            ' "{ab-12}" becomes "AB-12". If EXTENSION_GUID is Nothing, ToUpper throws.
            Dim strGuidLine As String = "GUID     = " & Regex.Replace(EXTENSION_GUID.ToUpper(), "[^A-F0-9-]+", "")
            Dim strSecured As String
            Dim strVersion As String = "VERSION  = " & My.Application.Info.Version.ToString
            ' ad GENERIC
            If EXTENSION_IS_GENERIC = True Then
                strGeneric = "GENERIC  = YES"
            Else
                strGeneric = "GENERIC  = NO"
            End If
            ' add VISIBLE
            If EXTENSION_HAS_FORM = True Then
                strVisible = "VISIBLE  = YES"
            Else
                strVisible = "VISIBLE  = NO"
            End If

            ' add BLOCKING 
            If EXTENSION_IS_BLOCKING = True Then
                strBlocking = "BLOCKING = YES"
            Else
                strBlocking = "BLOCKING = NO"
            End If

            ' add SECURED 
            If EXTENSION_IS_SECURED = True Then
                strSecured = "SECURED  = YES"
            Else
                strSecured = "SECURED  = NO"
            End If

            ' The text is two blank lines followed by six KEY = VALUE lines, each ending in CRLF.
            ' The keys are padded so the equals signs line up.
            strExeInfo = vbCrLf & vbCrLf & strGuidLine & vbCrLf & strVersion & vbCrLf & strGeneric & vbCrLf & strVisible & vbCrLf & strBlocking & vbCrLf & strSecured & vbCrLf

        End If

    End Sub

    ''' <summary>
    ''' Reports the outer exception, and also the innermost one when there is an inner exception.
    ''' Without an inner exception GetBaseException would return the same object. The text goes to
    ''' the host's ExtensionError before the process is killed, so this method never returns to its
    ''' caller. TargetSite?. turns a missing target site into empty text.
    ''' </summary>
    Public Sub RaiseUnhandledExceptionError(ByVal ex As Exception)

        Dim strError As String = ""
        strError &= "Source: " & ex.Source & vbCrLf & vbCrLf
        strError &= "TargetSite: " & ex.TargetSite?.ToString & vbCrLf & vbCrLf
        strError &= "Type: " & ex.GetType().ToString() & vbCrLf & vbCrLf
        strError &= "Message: " & ex.Message & vbCrLf & vbCrLf
        strError &= "StackTrace: " & vbCrLf & vbCrLf & ex.StackTrace & vbCrLf & vbCrLf

        If Not ex.InnerException Is Nothing Then
            ' GetBaseException jumps to the innermost exception, so any exceptions between the
            ' outer and innermost ones are not included in the report.
            Dim baseEx As Exception = ex.GetBaseException()
            strError &= "------------------------" & vbCrLf &
                        "- Original exception : -" & vbCrLf &
                        "------------------------" & vbCrLf & vbCrLf
            strError &= "Source: " & baseEx.Source & vbCrLf & vbCrLf
            strError &= "TargetSite: " & baseEx.TargetSite?.ToString & vbCrLf & vbCrLf
            strError &= "Type: " & baseEx.GetType().ToString() & vbCrLf & vbCrLf
            strError &= "Message: " & baseEx.Message & vbCrLf & vbCrLf
            strError &= "StackTrace: " & vbCrLf & vbCrLf & baseEx.StackTrace & vbCrLf & vbCrLf
        End If

        TelnodorApplication.ExtensionError(strError)
        Process.GetCurrentProcess.Kill()

    End Sub


End Class

''' <summary>
''' Wraps one host table opened by name with an index column. Record position and edit state live in
''' the host table object, not here. Each Get and Put call passes the field name straight to the
''' host.
''' </summary>
Public Class TELNODORTable
    Private objTable As JALRITRA.IDBTable
    Private strIndexColumn As String

    'Index must be unique
    Sub New(ByVal strTableName As String, ByVal strIndexFieldName As String)
        ' Going through TELNODOR.App creates the TELNODOR singleton if it doesn't exist yet, with its
        ' permission check.
        objTable = TELNODOR.App.Database.OpenTable(JALRITRA.telnodorConnectionKind.telnodorConData, strTableName, strIndexFieldName)
        ' Stored so that Seek always searches the index column given at construction.
        strIndexColumn = strIndexFieldName
    End Sub

    Function Seek(strSearchValue As String) As Boolean
        ' The host's Locate result is returned unchanged.
        Return objTable.Locate(strIndexColumn, strSearchValue)
    End Function

    Function GetStr(ByVal strFieldName As String) As String
        Dim objValue As Object = objTable.GetField(strFieldName)
        ' The value is returned only when the field holds a String. Nothing or any other type
        ' gives "", so an empty result cannot be told apart from a missing or mistyped field.
        ' TypeOf on Nothing is False, so no exception arises.
        If (Not objValue Is Nothing) And TypeOf objValue Is String Then
            Return DirectCast(objValue, String)
        Else
            Return ""
        End If
    End Function

    Function GetInt(ByVal strFieldName As String) As Integer
        Dim objValue As Object = objTable.GetField(strFieldName)
        ' Only a boxed Integer matches. A Short, Long or Decimal field returns 0 instead of being
        ' converted.
        If (Not objValue Is Nothing) And TypeOf objValue Is Integer Then
            Return DirectCast(objValue, Integer)
        Else
            Return 0
        End If
    End Function

    Function GetDbl(ByVal strFieldName As String) As Double
        Dim objValue As Object = objTable.GetField(strFieldName)
        ' Only a boxed Double matches; a Single or Decimal field returns 0.
        If (Not objValue Is Nothing) And TypeOf objValue Is Double Then
            Return DirectCast(objValue, Double)
        Else
            Return 0
        End If
    End Function

    Function GetBool(ByVal strFieldName As String) As Boolean
        Dim objValue As Object = objTable.GetField(strFieldName)
        ' Returns False for a missing or non-Boolean field, the same as for a stored False.
        ' DirectCast is reached only after the type test succeeds.
        Return (Not objValue Is Nothing) And TypeOf objValue Is Boolean AndAlso DirectCast(objValue, Boolean)
    End Function

    Function GetDateTime(ByVal strFieldName As String) As Date
        Dim objValue As Object = objTable.GetField(strFieldName)
        If (Not objValue Is Nothing) And TypeOf objValue Is DateTime Then
            Return DirectCast(objValue, DateTime)
        Else
            ' DateTime.MinValue marks a missing or non-date field, so callers can compare against
            ' it.
            Return DateTime.MinValue
        End If
    End Function

    Function Append() As Boolean
        ' The host's InsertRecord result is passed through unchanged.
        Return objTable.InsertRecord()
    End Function

    Function Edit() As Boolean
        Return objTable.EditRecord()
    End Function

    Sub Post()
        ' Any result from the host's PostRecord is discarded.
        objTable.PostRecord()
    End Sub

    Function PutStr(ByVal strFieldName As String, ByVal strValue As String) As Object
        ' Each Put method returns the host's SetField result as Object, without checking it.
        Return objTable.SetField(strFieldName, strValue)
    End Function

    Function PutInt(ByVal strFieldName As String, ByVal intValue As Integer) As Object
        Return objTable.SetField(strFieldName, intValue)
    End Function

    Function PutDbl(ByVal strFieldName As String, ByVal dblValue As Double) As Object
        Return objTable.SetField(strFieldName, dblValue)
    End Function

    Function PutBool(ByVal strFieldName As String, ByVal blnValue As Boolean) As Object
        Return objTable.SetField(strFieldName, blnValue)
    End Function

    ''' <summary>
    ''' This overload takes a Date, so a call to PutBool with a Date argument resolves here and
    ''' writes a date value.
    ''' </summary>
    Function PutBool(ByVal strFieldName As String, ByVal dtValue As Date) As Object
        Return objTable.SetField(strFieldName, dtValue)
    End Function
End Class
End Namespace
