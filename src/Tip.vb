' Presents a framework flare tip through ITip. Besides the named properties and pipe connections
' it shares with the other nodes, it edits the tip's list of pressure-drop curves and their
' points. Every curve and point index taken from clients is 1-based and is shifted down by one
' before it reaches the framework collections, so Index 1 is Curves.Item(0). Curves and points are
' addressed by position only, so deleting one renumbers those after it.
Imports FlarenetFramework

Friend Class Tip
    Inherits UnitOperationBase(Of FlarenetFramework.FlareTip)
    Implements ITip

#Region " Public Methods "

    Public Sub New(ByVal frameworkTip As FlarenetFramework.FlareTip)
        MyBase.New(frameworkTip)
    End Sub

#End Region

#Region " ITip Interface "

    Public ReadOnly Property PropertyByName( _
     ByVal What As String) As Object Implements ITip.PropertyByName
        Get
            Return Me.PropertyByNameInternal(What)
        End Get
    End Property

    ''' <summary>Get the list of valid properties.</summary>
    Public ReadOnly Property PropertyNames() As String() Implements ITip.PropertyNames
        Get
            Return PropertyNamesInternal
        End Get
    End Property

    ''' <summary>Connect an upstream pipe or connector.</summary>
    Public Shadows Sub Connect( _
     ByVal ConnectionIdx As fntNodeEnd, _
     ByVal Pipe As IPipe, _
     ByVal PipeConnectionIdx As fntPipeEnd) _
     Implements ITip.Connect

        ConnectInternal(ConnectionIdx, Pipe, PipeConnectionIdx)
    End Sub

    ''' <summary>Disconnect an upstream pipe or connector.</summary>
    Public Shadows Sub Disconnect( _
     ByVal ConnectionIdx As fntNodeEnd) _
     Implements ITip.Disconnect

        DisconnectInternal(ConnectionIdx)
    End Sub

    ''' <summary>Add a curve.</summary>
    Public Sub AddCurve() _
     Implements ITip.AddCurve

        ' The curve is constructed with this tip as its owner; AddCurvePoint then gives it points.
        FrameworkObject.Curves.Add(New FlarenetFramework.DpCurve(FrameworkObject))
    End Sub

    ''' <summary>Add a curve point.</summary>
    Public Sub AddCurvePoint(ByVal Index As Integer) _
     Implements ITip.AddCurvePoint

        ' Index selects the curve, with 1 mapping to Curves.Item(0). That same curve is both the
        ' list the point joins and the owner passed to the new DpCurvePt.
        FrameworkObject.Curves.Item(Index - 1).Points.Add(New FlarenetFramework.DpCurvePt(FrameworkObject.Curves.Item(Index - 1)))
    End Sub

    ''' <summary>Get curve molecular weight.</summary>
    Public Property CurveMolWt(ByVal Index As Integer) As Double _
     Implements ITip.CurveMolWt

        Get
            Return FrameworkObject.Curves.Item(Index - 1).MolWt
        End Get

        Set(ByVal Value As Double)
            FrameworkObject.Curves.Item(Index - 1).MolWt = Value
        End Set
    End Property

    ''' <summary>Set dP curve x+y point.</summary>
    Public Property CurvePointMassFlow(ByVal Index As Integer, ByVal Which As Integer) As Double _
     Implements ITip.CurvePointMassFlow

        Get
            ' Which selects the point within curve Index. For example, Index 2 and Which 3 read
            ' Curves.Item(1).Points.Item(2). Flow and pressure drop of a point are separate
            ' properties, and each reads or writes its own Value member.
            Return FrameworkObject.Curves.Item(Index - 1).Points.Item(Which - 1).MassFlow.Value
        End Get

        Set(ByVal Value As Double)
            FrameworkObject.Curves.Item(Index - 1).Points.Item(Which - 1).MassFlow.Value = Value
        End Set
    End Property

    ''' <summary>Set dP curve x+y point.</summary>
    Public Property CurvePointPressureDrop(ByVal Index As Integer, ByVal Which As Integer) As Double _
     Implements ITip.CurvePointPressureDrop

        Get
            Return FrameworkObject.Curves.Item(Index - 1).Points.Item(Which - 1).PresDrop.Value
        End Get

        Set(ByVal Value As Double)
            FrameworkObject.Curves.Item(Index - 1).Points.Item(Which - 1).PresDrop.Value = Value
        End Set
    End Property

    ''' <summary>Delete a curve.</summary>
    Public Sub DeleteCurve(ByVal Index As Integer) _
     Implements ITip.DeleteCurve

        ' Removing curve Index shifts every later curve down by one, so the curve that was 3
        ' becomes 2.
        FrameworkObject.Curves.RemoveAt(Index - 1)
    End Sub

    ''' <summary>Remove a point from the curve.</summary>
    Public Sub DeleteCurvePoint(ByVal Index As Integer, ByVal Which As Integer) _
     Implements ITip.DeleteCurvePoint

        FrameworkObject.Curves.Item(Index - 1).Points.RemoveAt(Which - 1)
    End Sub

#End Region

End Class
