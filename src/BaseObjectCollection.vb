''' <summary>
''' Keeps a case's framework objects alongside a parallel list of COM-facing wrappers, built one per
''' item in the constructor so that index i in both lists names the same object. Subclasses supply
''' the source list through GetFrameworkCollection and may change how wrappers are made.
''' ItemInternal resolves a caller's key, and DeleteInternal uses it to drop the item from both
''' lists.
''' </summary>
Friend MustInherit Class BaseObjectCollection(Of TFramework As FlarenetFramework.BaseObject, TInterface As FlareSystemComServer.BaseObject(Of TFramework))

    Private m_FrameworkCase As FlarenetFramework.FlarenetCase
    Private m_FrameworkCollection As System.Collections.Generic.IList(Of TFramework)
    Private m_InterfaceCollection As System.Collections.Generic.IList(Of TInterface)

    Protected MustOverride Function GetFrameworkCollection() As System.Collections.Generic.IList(Of TFramework)
    Protected Overridable Function CreateInterfaceObject(ByVal frameworkObject As TFramework) As TInterface
        ' Activator picks TInterface's public constructor whose single parameter accepts the
        ' framework object; if there is none, the call throws MissingMethodException.
        Return DirectCast(Activator.CreateInstance(GetType(TInterface), New Object() {frameworkObject}), TInterface)
    End Function
    Public Sub New(ByVal frameworkCase As FlarenetFramework.FlarenetCase)
        Me.m_FrameworkCase = frameworkCase
        ' The case must be stored first, because overrides of GetFrameworkCollection read it
        ' through CurrentCase.
        Me.m_FrameworkCollection = Me.GetFrameworkCollection()
        Me.m_InterfaceCollection = New System.Collections.Generic.List(Of TInterface)
        For Each obj As TFramework In Me.FrameworkCollection
            Me.InterfaceCollection.Add(Me.CreateInterfaceObject(obj))
        Next
    End Sub
    Protected ReadOnly Property CurrentCase() As FlarenetFramework.FlarenetCase
        Get
            Return Me.m_FrameworkCase
        End Get
    End Property
    Protected ReadOnly Property FrameworkCollection() As System.Collections.Generic.IList(Of TFramework)
        Get
            Return Me.m_FrameworkCollection
        End Get
    End Property
    Protected ReadOnly Property InterfaceCollection() As System.Collections.Generic.IList(Of TInterface)
        Get
            Return Me.m_InterfaceCollection
        End Get
    End Property
    Protected Default ReadOnly Property FrameworkObject(ByVal index As Integer) As TFramework
        Get
            Return Me.FrameworkCollection(index)
        End Get
    End Property
    Protected ReadOnly Property InterfaceObject(ByVal index As Integer) As TInterface
        Get
            Return Me.InterfaceCollection(index)
        End Get
    End Property
    Protected ReadOnly Property CountInternal() As Integer
        Get
            Return Me.FrameworkCollection.Count
        End Get
    End Property
    Protected Overridable Function DeleteInternal(ByVal what As Object) As TInterface
        ' An unrecognised key yields Nothing, so the next line raises NullReferenceException
        ' before either list changes.
        Dim obj As TInterface = Me.ItemInternal(what)
        Me.FrameworkCollection.Remove(obj.FrameworkObject)
        Me.InterfaceCollection.Remove(obj)
        Return obj
    End Function
    Protected Overridable ReadOnly Property ItemInternal(ByVal what As Object) As TInterface
        Get
            ItemInternal = Nothing
            ' Positions are 1-based: What = 1 reads list index 0, and 0 or a value above Count
            ' throws from the list. Keys of other types, such as Long or String, leave the result
            ' Nothing.
            If TypeOf what Is Integer Then
                ItemInternal = Me.InterfaceObject(CInt(what) - 1)
            ElseIf TypeOf what Is Short Then
                ItemInternal = Me.InterfaceObject(CShort(what) - 1)
            ElseIf TypeOf what Is TInterface Then
                ItemInternal = DirectCast(what, TInterface)
            End If
        End Get
    End Property

End Class
