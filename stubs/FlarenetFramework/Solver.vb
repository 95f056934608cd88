' Stand-in for the host framework's hydraulic solver. No pressure drop is computed: a run is a
' plain balance of the flows that the relief and control valves feed downstream.

Public Class Solver
    Inherits BaseObject

    Private ReadOnly m_Case As FlarenetCase
    Private m_Aborted As Boolean

    Friend Sub New(ByVal theCase As FlarenetCase)
        MyBase.New(named:=False)
        m_Case = theCase
        AddToBag(Common.en_CalculationMode.cmRating, "CalculationMode")
    End Sub

    Public Property CalculationMode As Common.en_CalculationMode
        Get
            Return CType(Bag("CalculationMode"), Common.en_CalculationMode)
        End Get
        Set(ByVal value As Common.en_CalculationMode)
            Bag("CalculationMode") = value
        End Set
    End Property

    ' The stand-in sizes nothing: every mode runs the same balance.
    Public Sub RunRating()
        Run()
    End Sub

    Public Sub RunDesign()
        Run()
    End Sub

    Public Sub RunDeBottleneck()
        Run()
    End Sub

    ''' <summary>Stops a run in progress; the next run starts afresh.</summary>
    Public Sub Abort()
        m_Aborted = True
    End Sub

    Private Sub Run()
        m_Aborted = False
        Dim scen = m_Case.CurrentScenario
        Dim feeds As New Dictionary(Of Pipe, List(Of SourceBase))
        For Each source In m_Case.GetUnitOperations(Of SourceBase)()
            If m_Aborted Then Return
            ' Follow the downstream links from the valve through pipes and nodes.
            Dim visited As New HashSet(Of UnitOperationBase) From {source}
            Dim link = source.Connections(ConnectionPosition.connpDownstream)
            While link IsNot Nothing AndAlso visited.Add(link.UnitOperation)
                Dim reached = TryCast(link.UnitOperation, Pipe)
                If reached IsNot Nothing Then
                    If Not feeds.ContainsKey(reached) Then feeds(reached) = New List(Of SourceBase)
                    feeds(reached).Add(source)
                End If
                link = link.UnitOperation.Connections(ConnectionPosition.connpDownstream)
            End While
        Next

        scen.Results.Clear()
        For Each p In m_Case.GetUnitOperations(Of Pipe)()
            Dim res As New Result With {.SegmentName = p.Name}
            If feeds.ContainsKey(p) Then
                Balance(scen, feeds(p), res)
            Else
                m_Case.ErrorMessageManager.Messages.Add("No source feeds pipe " & p.Name)
            End If
            scen.Results.Add(res)
        Next
        scen.Dirty = False
    End Sub

    ''' <summary>Mass flow is the sum of the valves' flows; molar flow the sum of flow over molecular
    ''' weight; temperature the mass-weighted mean. Each stays unknown where a term is unknown.</summary>
    Private Shared Sub Balance(ByVal scen As Scenario, ByVal sources As List(Of SourceBase), ByVal res As Result)
        Dim mass, molar, heat As Double
        Dim molarKnown = True, tempKnown = True
        For Each s In sources
            Dim m = CDbl(scen.GetValue(s, "MassFlow"))
            Dim mw = CDbl(scen.GetValue(s, "MolWt"))
            Dim t = CDbl(scen.GetValue(s, "Temperature"))
            If m = Quantity.Unknown Then Return
            mass += m
            If mw = Quantity.Unknown Then molarKnown = False Else molar += m / mw
            If t = Quantity.Unknown Then tempKnown = False Else heat += m * t
        Next
        res.MassFlow.Value = mass
        If molarKnown Then res.MolarFlow.Value = molar
        If tempKnown AndAlso mass <> 0 Then
            res.Temperature(0).Value = heat / mass
            res.Temperature(1).Value = heat / mass
        End If
    End Sub
End Class
