' Exposes a framework component through IComponent. Named properties are read-only and go through
' the base class's wrapper, while Clear, EstimateUnknown and the validity check are forwarded to
' the framework component itself.
Imports FlarenetFramework
Imports FlarenetFramework.Exceptions

Friend Class Component
    Inherits BaseObject(Of FlarenetFramework.Component)
    Implements IComponent

#Region " Public Methods "

    Public Sub New(ByVal frameworkComponent As FlarenetFramework.Component)
        MyBase.New(frameworkComponent)
    End Sub

#End Region

#Region " IComponent Interface "

    ''' <summary>
    ''' Only a getter is exposed, so named component properties are read-only to clients.
    ''' </summary>
    Public ReadOnly Property PropertyByName( _
     ByVal What As String) As Object Implements IComponent.PropertyByName
        Get
            Return Me.PropertyByNameInternal(What)
        End Get
    End Property

    ''' <summary>Get the list of valid properties.</summary>
    Public ReadOnly Property PropertyNames() As String() Implements IComponent.PropertyNames
        Get
            Return PropertyNamesInternal
        End Get
    End Property

    ''' <summary>Clear hypo data.</summary>
    Public Sub Clear() Implements IComponent.Clear
        FrameworkObject.Clear()
    End Sub

    ''' <summary>Estimate an unknown (returns true if value is estimated).</summary>
    Public Function EstimateUnknown() As Boolean Implements IComponent.EstimateUnknown
        Return FrameworkObject.EstimateUnknown
    End Function

    ''' <summary>Check whether component is complete.</summary>
    Public ReadOnly Property IsValid() As Boolean _
     Implements IComponent.IsValid

        Get
            ' Validity is tested by running the framework's validation and treating only a
            ' DataInvalidException as invalid; any other exception escapes to the caller instead
            ' of yielding False.
            Try
                FrameworkObject.ValidateHypoData()
                Return True
            Catch exc As DataInvalidException
                Return False
            End Try
        End Get
    End Property

#End Region

End Class
