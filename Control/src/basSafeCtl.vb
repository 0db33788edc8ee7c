' Declares COM interface identifiers, interface-safety option bits and HRESULT codes, plus two
' module-level flags that Main sets to True. A dispatch event interface follows with eight
' parameterless methods, each pinned to a fixed dispatch ID, and one parameterless delegate type
' per event. The flags are shared module state, readable from anywhere in the namespace.
Namespace Control
Module basSafeCtl

    Public Const IID_IDispatch As String = "{00020400-0000-0000-C000-000000000046}"
    Public Const IID_IPersistStorage As String = "{0000010A-0000-0000-C000-000000000046}"
    Public Const IID_IPersistStream As String = "{00000109-0000-0000-C000-000000000046}"
    Public Const IID_IPersistPropertyBag As String = "{37D84F60-42CB-11CE-8135-00AA004BB851}"

    ''' <summary>
    ''' The two option bits are distinct powers of two, so they combine with Or; a value of 3
    ''' carries both.
    ''' </summary>
    Public Const INTERFACESAFE_FOR_UNTRUSTED_CALLER As Integer = &H1 ' Caller of interface may be untrusted
    Public Const INTERFACESAFE_FOR_UNTRUSTED_DATA As Integer = &H2   ' Data passed into interface may be untrusted
    ''' <summary>
    ''' Hex literals with the high bit set become negative Integers, the form HRESULT failure codes
    ''' take.
    ''' </summary>
    Public Const E_NOINTERFACE As Integer = &H80004002
    Public Const E_FAIL As Integer = &H80004005
    ''' <summary>
    ''' A braced GUID string is 38 characters, so 40 leaves room for the terminating null.
    ''' </summary>
    Public Const MAX_GUIDLEN As Integer = 40
    ''' <summary>
    ''' Both flags stay at the Boolean default False until Main runs.
    ''' </summary>
    Public m_fSafeForScripting As Boolean
    Public m_fSafeForInitializing As Boolean

    Public Declare Sub CopyMemory Lib "kernel32" Alias "RtlMoveMemory" ( _
        ByVal pDest As Object, ByVal pSource As Object, _
        ByVal ByteLen As Long)
    Public Declare Function StringFromGUID2 Lib "ole32.dll" (ByVal rguid As Object, _
      ByVal lpstrClsId As Long, ByVal cbMax As Integer) As Long

    Public Sub Main()
        m_fSafeForScripting = True
        m_fSafeForInitializing = True
    End Sub

End Module

End Namespace

Namespace Control
Public Interface IIEControlCOMEvents

    ''' <summary>
    ''' The IDs rise by one per event in declaration order, and callers bind by these numbers, so
    ''' renumbering breaks existing clients.
    ''' </summary>
    <System.Runtime.InteropServices.DispIdAttribute(1610743808)> _
    Sub objLoad()

    <System.Runtime.InteropServices.DispIdAttribute(1610743809)> _
    Sub clickEarn()

    <System.Runtime.InteropServices.DispIdAttribute(1610743810)> _
    Sub clickPerformance()

    <System.Runtime.InteropServices.DispIdAttribute(1610743811)> _
    Sub clickVariationRequire()

    <System.Runtime.InteropServices.DispIdAttribute(1610743812)> _
    Sub clickLapse()

    <System.Runtime.InteropServices.DispIdAttribute(1610743813)> _
    Sub clickOvertime()

    <System.Runtime.InteropServices.DispIdAttribute(1610743814)> _
    Sub clickTaskPersent()

    <System.Runtime.InteropServices.DispIdAttribute(1610743815)> _
    Sub clickReportBug()

End Interface

''' <summary>
''' Each delegate has the same empty signature as its matching interface method.
''' </summary>
Public Delegate Sub objLoadDelegate()
Public Delegate Sub clickEarnDelegate()
Public Delegate Sub clickPerformanceDelegate()
Public Delegate Sub clickVariationRequireDelegate()
Public Delegate Sub clickLapseDelegate()
Public Delegate Sub clickOvertimeDelegate()
Public Delegate Sub clickTaskPersentDelegate()
Public Delegate Sub clickReportBugDelegate()
End Namespace
