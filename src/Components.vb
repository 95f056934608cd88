''' <summary>
''' Exposes a case's components to COM clients, listing those from GetComponents and using the
''' case's CompManager to add or remove them. Delete removes the item from the base lists before
''' telling the manager. Both add methods register a new component with the manager under the
''' automatic property source and then wrap it.
''' </summary>
Friend Class Components : Inherits BaseObjectCollection(Of FlarenetFramework.Component, FlareSystemComServer.Component) : Implements FlareSystemComServer.IComponents
    Public Sub New(ByVal frameworkCase As FlarenetFramework.FlarenetCase)
        MyBase.New(frameworkCase)
    End Sub
    Protected Overrides Function GetFrameworkCollection() As System.Collections.Generic.IList(Of FlarenetFramework.Component)
        Return Me.CurrentCase.GetComponents()
    End Function
    Public ReadOnly Property Count() As Integer Implements FlareSystemComServer.IComponents.Count
        Get
            Return Me.CountInternal
        End Get
    End Property
    Public Sub Delete(ByVal What As Object) Implements FlareSystemComServer.IComponents.Delete
        Dim removed As FlareSystemComServer.Component
        removed = MyBase.DeleteInternal(What)
        ' Runs after the base removal, so an unknown key fails before the manager is touched.
        Me.CurrentCase.CompManager.RemoveComponent(Me.CurrentCase.PropertySource, removed.FrameworkObject)
    End Sub
    Public Shadows ReadOnly Property Item(ByVal What As Object) As FlareSystemComServer.IComponent Implements FlareSystemComServer.IComponents.Item
        Get
            Return MyBase.ItemInternal(What)
        End Get
    End Property
    Public Sub AddHypothetical(ByVal Name As String) Implements FlareSystemComServer.IComponents.AddHypothetical
        ' The first constructor argument is True here and False in AddLibrary.
        Dim fwComp As FlarenetFramework.Component = New FlarenetFramework.Component(True, Name)
        Me.CurrentCase.CompManager.AddComponent(FlarenetFramework.Common.en_PropertySource.comp_Automatic, fwComp)
        Me.InterfaceCollection.Add(Me.CreateInterfaceObject(fwComp))
    End Sub
    ''' <summary>
    ''' What is either a name, matched ignoring case, or a numeric ID of any numeric type. Nothing is
    ''' added if a match already exists.
    ''' </summary>
    Public Sub AddLibrary(ByVal What As Object) Implements FlareSystemComServer.IComponents.AddLibrary
        If Not Me.CheckExistence(What) Then
            Dim fwComp As FlarenetFramework.Component = Nothing
            ' Strings are tested first, so a numeric string such as "12" is treated as a name, not
            ' an ID, both here and in CheckExistence.
            If TypeOf What Is String Then
                fwComp = New FlarenetFramework.Component(False, What.ToString)
            ElseIf IsNumeric(What) Then
                fwComp = New FlarenetFramework.Component(False, Nothing)
                ' CLng rounds to the nearest whole number and sends halves to even, so 2.5 gives
                ' ID 2 and 3.5 gives 4.
                fwComp.ID = CLng(What)
            End If
            Me.CurrentCase.CompManager.AddComponent(FlarenetFramework.Common.en_PropertySource.comp_Automatic, fwComp)
            Me.InterfaceCollection.Add(Me.CreateInterfaceObject(fwComp))
        End If
    End Sub
    Private Function CheckExistence(ByVal what As Object) As Boolean
        Dim Found As Boolean = False
        ' Only components under the automatic property source are searched, the same source that
        ' both add methods use.
        For Each C As FlarenetFramework.Component In Me.CurrentCase.CompManager.Components(FlarenetFramework.Common.en_PropertySource.comp_Automatic)
            If (TypeOf what Is String) Then
                If String.Compare(C.Name, what.ToString, True) = 0 Then
                    Found = True
                    Exit For
                End If
            ElseIf IsNumeric(what) Then
                If C.ID = CLng(what) Then
                    Found = True
                    Exit For
                End If
            End If
        Next
        Return Found
    End Function
End Class
