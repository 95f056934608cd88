' Stand-in for the host framework's shared enums and exceptions (namespace FlarenetFramework).
Public Class Common
    Public Enum en_YesNo
        YN_NO
        YN_YES
    End Enum
    Public Enum en_Units
        SI
    End Enum
    Public Enum en_PropertySource
        comp_Automatic
    End Enum
    Public Enum en_CalculationMode
        cmRating
        cmDesign
        cmDeBottleneck
    End Enum
End Class

Public Enum ConnectionPosition
    connpUpstream = 0
    connpDownstream = 1
    connpNoDefinition = 2
End Enum

Namespace Exceptions
    Public Class DataInvalidException
        Inherits Exception
        Public Sub New(ByVal message As String)
            MyBase.New(message)
        End Sub
    End Class
End Namespace
