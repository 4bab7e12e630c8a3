''' <summary>
''' Public module exposing one global field of type cDetailOptMgr.
''' </summary>
Public Module defs
    Public gDetailOptMgr As cDetailOptMgr
End Module
