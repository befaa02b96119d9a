''' <summary>
''' Stand-in marker: the stand-ins in this folder replace programs this machine lacks.
''' </summary>
Friend Module StandIn
End Module
