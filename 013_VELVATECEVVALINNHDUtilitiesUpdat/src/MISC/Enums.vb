Namespace MISC
Public Class Enums
    ''' <summary>
    ''' Each value equals the HU level in its name. None is 0, the default of an unset field.
    ''' </summary>
    Enum enhd_WbdAoi
        HU2 = 2
        HU4 = 4
        HU6 = 6
        HU8 = 8
        HU10 = 10
        HU12 = 12
        HU14 = 14
        HU16 = 16
        None = 0
    End Enum

    Enum enhd_FType
        'define the HU4 boundary feature type
        Coastline = 566
    End Enum

    Enum enhd_FlowType
        'user settable values for FlowDirection
        InNetwork = 709   'interior nodes
        NetworkStart = 712  'used to construct a mouth (in-network)
        NetworkEnd = 713  'ends of flows; inflow
        NonFlowling = 714  'indicates a node that terminates flow (end of network)
    End Enum

End Class
End Namespace
