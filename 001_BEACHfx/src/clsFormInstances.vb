''' <summary>
''' Shared registry of the program's single-instance forms. A form sets its entry when it opens and
''' clears it when it closes, so callers test for Nothing before using one.
''' </summary>
Public Class clsFormInstances

    ''' <summary>
    ''' One shared reference per form type for the whole program, Nothing until a form is set and
    ''' again after it clears its entry.
    ''' </summary>
    Private Shared m_frmMdiAppWindow As mdiAppWindow
    Private Shared m_frmExplorer As frmExplorer
    Private Shared m_frmFileViewer As frmScenarioFileViewer
    Private Shared m_frmAnimationViewer As frmAnimation
    Private Shared m_frmReportBuilder As frmReportBuilder
    Private Shared m_frmGraphBuilder As frmGraphBuilder

    ''' <summary>
    ''' Getters and setters do no checks, so assigning Nothing is how an entry is cleared and
    ''' assigning a second form replaces the first without closing it.
    ''' </summary>
    Public Shared Property MdiAppWindow() As mdiAppWindow
        Get
            MdiAppWindow = m_frmMdiAppWindow
        End Get
        Set(ByVal Value As mdiAppWindow)
            m_frmMdiAppWindow = Value
        End Set
    End Property

    ''' <summary>
    ''' An entry is only as current as the forms keep it: a form closed without clearing its entry
    ''' still leaves a non-Nothing value here.
    ''' </summary>
    Public Shared Property Explorer() As frmExplorer
        Get
            Explorer = m_frmExplorer
        End Get
        Set(ByVal Value As frmExplorer)
            m_frmExplorer = Value
        End Set
    End Property

    Public Shared Property FileViewer() As frmScenarioFileViewer
        Get
            FileViewer = m_frmFileViewer
        End Get
        Set(ByVal Value As frmScenarioFileViewer)
            m_frmFileViewer = Value
        End Set
    End Property

    Public Shared Property AnimationViewer() As frmAnimation
        Get
            AnimationViewer = m_frmAnimationViewer
        End Get
        Set(ByVal Value As frmAnimation)
            m_frmAnimationViewer = Value
        End Set
    End Property

    Public Shared Property ReportBuilder() As frmReportBuilder
        Get
            ReportBuilder = m_frmReportBuilder
        End Get
        Set(ByVal Value As frmReportBuilder)
            m_frmReportBuilder = Value
        End Set
    End Property

    ''' <summary>
    ''' Reading returns whatever was last set, with no test of whether that form is still open or
    ''' disposed.
    ''' </summary>
    Public Shared Property GraphBuilder() As frmGraphBuilder
        Get
            GraphBuilder = m_frmGraphBuilder
        End Get
        Set(ByVal Value As frmGraphBuilder)
            m_frmGraphBuilder = Value
        End Set
    End Property

End Class
