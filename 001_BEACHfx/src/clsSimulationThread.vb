''' <summary>
''' Runs one scenario on a worker thread: set ScenarioID, then start RunSimulation.
''' </summary>
Public Class clsSimulationThread

    Public Property ScenarioID() As Integer

    Public Sub RunSimulation()
        Throw New NotImplementedException("Simulation: run a scenario, batch runs and the scenario manager's run")
    End Sub

End Class
