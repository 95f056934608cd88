Imports FlarenetFramework

Friend MustInherit Class BaseObject(Of T As FlarenetFramework.BaseObject)

    Private m_FrameworkBaseObject As T
    Private m_Wrapper As WrapperBase(Of T)

#Region " Public Methods "

    Public Sub New(ByVal frameworkBaseObject As T)
        m_FrameworkBaseObject = frameworkBaseObject
        ' CType throws if the wrapper handed back is not a WrapperBase of this same T.
        m_Wrapper = CType(Wrappers.GetWrapper(frameworkBaseObject), WrapperBase(Of T))
    End Sub

#End Region

#Region " Public Properties "

    Public ReadOnly Property FrameworkObject() As T
        Get
            Return m_FrameworkBaseObject
        End Get
    End Property

    Public ReadOnly Property Wrapper() As WrapperBase(Of T)
        Get
            Return m_Wrapper
        End Get
    End Property

#End Region

#Region " Internal Methods "

    Protected Default Property PropertyByNameInternal( _
     ByVal what As String) As Object
        Get
            Return Wrapper.PropertyValue(what)
        End Get
        Set(ByVal value As Object)
            Wrapper.PropertyValue(what) = value
        End Set
    End Property

    Protected ReadOnly Property PropertyNamesInternal() As String()
        Get
            Return Wrapper.PropertyNames
        End Get
    End Property

#End Region

End Class
