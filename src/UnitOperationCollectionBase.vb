''' <summary>
''' Base for the unit operation collections, adding case-insensitive lookup by name to the inherited
''' key rules. Its framework list is a copy of the case's unit operations of type TFramework, so
''' each add and delete changes that list and the case's UnitOpManager separately.
''' </summary>
Friend MustInherit Class UnitOperationCollectionBase(Of TFramework As FlarenetFramework.UnitOperationBase, TInterface As FlareSystemComServer.UnitOperationBase(Of TFramework))
    Inherits FlareSystemComServer.BaseObjectCollection(Of TFramework, TInterface)
    Sub New(ByVal frameworkCase As FlarenetFramework.FlarenetCase)
        MyBase.New(frameworkCase)
    End Sub
    Protected Overrides Function GetFrameworkCollection() As System.Collections.Generic.IList(Of TFramework)
        ' ToList builds a new List, so later Add and Remove calls change this copy, not the
        ' sequence that GetUnitOperations returned.
        Return Me.CurrentCase.GetUnitOperations(Of TFramework)().ToList
    End Function
    Protected Default Overloads ReadOnly Property FrameworkObject(ByVal name As String) As TFramework
        Get
            ' Returns the first name that matches ignoring case, such as "V-1" for "v-1", or
            ' Nothing if none matches.
            Return Me.FrameworkCollection.FirstOrDefault(Function(uo As TFramework) String.Compare(uo.Name, name, True) = 0)
        End Get
    End Property
    ''' <summary>
    ''' Shadows hides every base InterfaceObject overload by name for code in this class and the
    ''' classes below it.
    ''' </summary>
    Protected Shadows ReadOnly Property InterfaceObject(ByVal name As String) As TInterface
        Get
            Return Me.InterfaceCollection.FirstOrDefault(Function(uo As TInterface) String.Compare(uo.Name, name, True) = 0)
        End Get
    End Property

    Protected Sub AddInternal(Optional ByVal name As String = Nothing, Optional ByVal xCoordinate As Single = Single.Epsilon, Optional ByVal yCoordinate As Single = Single.Epsilon)

        ' Creates the new unit operation.
        Dim fwObj As TFramework = DirectCast(Me.CurrentCase.UnitOpManager.CreateNewUnitOperationObject(GetType(TFramework), name), TFramework)
        Me.FrameworkCollection.Add(fwObj)
        Me.InterfaceCollection.Add(Me.CreateInterfaceObject(fwObj))

    End Sub
    Protected Overrides Function DeleteInternal(ByVal what As Object) As TInterface
        Dim removed As TInterface = MyBase.DeleteInternal(what)
        ' Runs only after the base has removed the item from both lists.
        Me.CurrentCase.UnitOpManager.RemoveUnitOperationObject(removed.FrameworkObject)
        Return removed
    End Function
    Protected Overrides ReadOnly Property ItemInternal(ByVal what As Object) As TInterface
        Get
            ItemInternal = Nothing
            If TypeOf what Is String Then
                ItemInternal = Me.InterfaceObject(DirectCast(what, String))
            Else
                ItemInternal = MyBase.ItemInternal(what)
            End If
        End Get
    End Property

End Class
