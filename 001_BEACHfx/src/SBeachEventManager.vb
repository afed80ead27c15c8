Namespace Global.PRIVERIO.EventManager

    ''' <summary>
    ''' The output levels of a scenario run, as the scenario tab lists them.
    ''' </summary>
    Public Class SBeachEventManager

        ''' <summary>
        ''' NO_OUTPUT is 0 in each on/off level here, so a field of one of these types that was
        ''' never set reads as no output.
        ''' </summary>
        Public Enum eEventOutputLevel
            NO_OUTPUT = 0
            OUTPUT = 1
        End Enum

        ''' <summary>
        ''' The three-step levels run MINIMUM 0, NORMAL 1, MAXIMUM 2, and 0 is again the value of a
        ''' field that was never set.
        ''' </summary>
        Public Enum eDebugOutputLevel
            MINIMUM = 0
            NORMAL = 1
            MAXIMUM = 2
        End Enum

        Public Enum eStormOutputLevel
            NO_OUTPUT = 0
            OUTPUT = 1
        End Enum

        Public Enum eNourishmentOutputLevel
            NO_OUTPUT = 0
            OUTPUT = 1
        End Enum

        Public Enum eStormResponseOutputLevel
            NO_OUTPUT = 0
            OUTPUT = 1
        End Enum

        Public Enum eDamageOutputLevel
            MINIMUM = 0
            NORMAL = 1
            MAXIMUM = 2
        End Enum

    End Class

End Namespace
