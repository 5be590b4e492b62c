Namespace TachoFileViewer
Public Module Globals
    ''' <summary>
    ''' One read-only Lookup instance shared across the whole program.
    ''' </summary>
    Public ReadOnly DataLookup As New Lookup()
End Module
End Namespace
