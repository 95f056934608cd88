Imports FlarenetFramework

''' <summary>
''' Wrapper around the framework solver that starts a run in the selected mode, halts it, and
''' reports whether one is active.
''' </summary>
Friend Class Solver
    Inherits BaseObject(Of FlarenetFramework.Solver)
    Implements ISolver

    Private m_Thread As System.Threading.Thread

#Region " Public Methods "

    Public Sub New(ByVal frameworkSolver As FlarenetFramework.Solver)
        MyBase.New(frameworkSolver)
    End Sub

#End Region

#Region " ISolver Interface "

    Public ReadOnly Property PropertyByName( _
     ByVal What As String) As Object Implements ISolver.PropertyByName
        Get
            Return Me.PropertyByNameInternal(What)
        End Get
    End Property

    ''' <summary>Get the list of valid properties.</summary>
    Public ReadOnly Property PropertyNames() As String() Implements ISolver.PropertyNames
        Get
            Return PropertyNamesInternal
        End Get
    End Property

    ''' <summary>Start solving according to solver mode (rate, design, debottleneck).</summary>
    ''' <remarks>Once calculations are complete you may query the results using the situation object properties.</remarks>
    Public Sub Start() Implements ISolver.Start
        ' Clearing first keeps messages from an earlier run out of this run's results.
        FlarenetFramework.FlarenetApplication.Instance.CurrentCase.ErrorMessageManager.Clear()
        ' Marks the application's current scenario as changed, not a scenario tied to this
        ' wrapper.
        FlarenetFramework.FlarenetApplication.Instance.GetCurrentScenario().Dirty = True
        If FrameworkObject.CalculationMode = Common.en_CalculationMode.cmRating Then
            FrameworkObject.RunRating()
        ElseIf FrameworkObject.CalculationMode = Common.en_CalculationMode.cmDesign Then
            FrameworkObject.RunDesign()
        Else
            ' Any mode other than rating or design runs debottleneck.
            FrameworkObject.RunDeBottleneck()
        End If
    End Sub

    ''' <summary>Interrupt ongoing calculations.</summary>
    ''' <remarks>The run-time expert iterates a number of cycles while homing on the correct equilibrium distribution.
    '''  Initially we perform a predefined number of cycles (default:5).  The user may instruct the run-time expert
    ''' to iterate additional cycles by enabling the properties HaltWhenErrorBelow.
    '''  When the calculation loop has converged equal to or better than this number, the iteration loop is halted.
    '''  If the problem is difficult to converge (for example 2-phase flows) the number of iterations can be increased
    '''  with the property IterationLimit.  Be aware that a higher number may increase calculation times.
    '''  Computation will halt if the error is further reduced below HaltWhenErrorBelow.</remarks>
    Public Sub Halt() Implements ISolver.Halt
        ' Aborts the current case's solver, which is reached through the application rather
        ' than through FrameworkObject.
        FlarenetFramework.FlarenetApplication.Instance.CurrentCase.CurrentSolver.Abort()
        If m_Thread IsNot Nothing Then
            m_Thread.Abort()
        End If
    End Sub

    ''' <summary>Returns <c>true</c> if the solver is currently engaged in a calculation process.</summary>
    Public ReadOnly Property IsActive() As Boolean Implements ISolver.IsActive
        Get
            ' False whenever m_Thread is Nothing.
            Return m_Thread IsNot Nothing AndAlso m_Thread.IsAlive
        End Get
    End Property

#End Region

End Class
