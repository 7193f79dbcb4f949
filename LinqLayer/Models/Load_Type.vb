Namespace Models
    ''' <summary>How a manager is loaded: Parameters creates it empty, to be filled by LoadQuery or AddNew.</summary>
    Public Enum Load_Type
        Parameters
    End Enum
End Namespace
