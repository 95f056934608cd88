''' <summary>
''' Groups the nine node collections of a case (bleeds, connectors, control valves, horizontal and
''' vertical separators, orifice plates, relief valves, tees and tips) behind one INodes object,
''' keeping the instances handed to its constructor and exposing each unchanged. Count is computed
''' on each call by summing the collections' own counts, so it reflects adds and deletes made
''' through any of them. Pipes are not part of this grouping.
''' </summary>
Friend Class Nodes
    Implements INodes

    Private m_Bleeds As Bleeds
    Private m_Connectors As Connectors
    Private m_ControlValves As ControlValves
    Private m_HorizontalSeparators As HorizontalSeparators
    Private m_OrificePlates As OrificePlates
    Private m_ReliefValves As ReliefValves
    Private m_Tees As Tees
    Private m_Tips As Tips
    Private m_VerticalSeparators As VerticalSeparators

#Region " Public Methods "

    ''' <summary>
    ''' Every argument must be non-null: Count dereferences all nine collections, so a missing one
    ''' surfaces only later, as a NullReferenceException when the total is read.
    ''' </summary>
    Public Sub New( _
     ByVal bleeds As Bleeds, _
     ByVal connectors As Connectors, _
     ByVal controlValves As ControlValves, _
     ByVal horizontalSeparators As HorizontalSeparators, _
     ByVal orificePlates As OrificePlates, _
     ByVal reliefValves As ReliefValves, _
     ByVal tees As Tees, _
     ByVal tips As Tips, _
     ByVal verticalSeparators As VerticalSeparators)

        m_Bleeds = bleeds
        m_Connectors = connectors
        m_ControlValves = controlValves
        m_HorizontalSeparators = horizontalSeparators
        m_OrificePlates = orificePlates
        m_ReliefValves = reliefValves
        m_Tees = tees
        m_Tips = tips
        m_VerticalSeparators = verticalSeparators
    End Sub

#End Region

#Region " Public Properties "

    Public ReadOnly Property Bleeds() As Bleeds
        Get
            Return m_Bleeds
        End Get
    End Property

    Public ReadOnly Property Connectors() As Connectors
        Get
            Return m_Connectors
        End Get
    End Property

    Public ReadOnly Property ControlValves() As ControlValves
        Get
            Return m_ControlValves
        End Get
    End Property

    Public ReadOnly Property HorizontalSeparators() As HorizontalSeparators
        Get
            Return m_HorizontalSeparators
        End Get
    End Property

    Public ReadOnly Property OrificePlates() As OrificePlates
        Get
            Return m_OrificePlates
        End Get
    End Property

    Public ReadOnly Property ReliefValves() As ReliefValves
        Get
            Return m_ReliefValves
        End Get
    End Property

    Public ReadOnly Property Tees() As Tees
        Get
            Return m_Tees
        End Get
    End Property

    Public ReadOnly Property Tips() As Tips
        Get
            Return m_Tips
        End Get
    End Property

    Public ReadOnly Property VerticalSeparators() As VerticalSeparators
        Get
            Return m_VerticalSeparators
        End Get
    End Property

#End Region

#Region " INodes Interface "

    Public ReadOnly Property Count() As Integer Implements INodes.Count
        Get
            ' Example: 2 tees, 1 tip and 3 relief valves with all other collections empty give 2 +
            ' 1 + 3 = 6; nothing is cached, so each read asks all nine collections again.
            Return Bleeds.Count + _
             Connectors.Count + _
             ControlValves.Count + _
             HorizontalSeparators.Count + _
             OrificePlates.Count + _
             ReliefValves.Count + _
             Tees.Count + _
             Tips.Count + _
             VerticalSeparators.Count
        End Get
    End Property

#End Region

End Class
