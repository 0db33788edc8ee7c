' Stand-in for the IObjectSafety type library (IObjectSafetyTLB) that the dashboard control implements.
Namespace IObjectSafetyTLB

    ''' <summary>
    ''' The safety options a host reads and sets on a scriptable control.
    ''' </summary>
    Public Interface IObjectSafety
        Sub GetInterfaceSafetyOptions(ByVal riid As Integer, ByRef pdwSupportedOptions As Integer, ByRef pdwEnabledOptions As Integer)
        Sub SetInterfaceSafetyOptions(ByVal riid As Integer, ByVal dwOptionsSetMask As Integer, ByVal dwEnabledOptions As Integer)
    End Interface

End Namespace
