''' <summary>
''' Holds one record of project settings: an integer project ID, a name, three file-system path
''' strings (SRD, input and output), and for each of those three areas an Integer update value and a
''' Single version number. It has no methods and no logic of its own; every property is a plain
''' Get/Set pair over its own private field. Nothing is validated or converted, so Nothing, empty
''' strings, negative numbers and zero versions are stored and returned exactly as given. The
''' properties share no state and depend on no call order, so callers may set and read them in any
''' sequence. Being Friend, the class can only be used from within its own assembly.
''' </summary>
Friend Class UpdateProjects

  Private m_strProjectName As String
  Private m_strSRD_Path As String
  Private m_strInput_Path As String
  Private m_strOutput_Path As String
  Private m_intInputUpdate As Integer
  Private m_intOutputUpdate As Integer
  Private m_intSRDUpdate As Integer
  Private m_sngInputVersion As Single
  Private m_sngOutputVersion As Single
  Private m_sngSRDVersion As Single
  Private m_intProjectID As Integer

  Public Property ProjectID() As Integer
    Get
      Return m_intProjectID
    End Get
    Set(ByVal Value As Integer)
      m_intProjectID = Value
    End Set
  End Property
  Public Property InputVersion() As Single
    Get
      Return m_sngInputVersion
    End Get
    Set(ByVal Value As Single)
      m_sngInputVersion = Value
    End Set
  End Property

  Public Property OutputVersion() As Single
    Get
      Return m_sngOutputVersion
    End Get
    Set(ByVal Value As Single)
      m_sngOutputVersion = Value
    End Set
  End Property

  Public Property SRDVersion() As Single
    Get
      Return m_sngSRDVersion
    End Get
    Set(ByVal Value As Single)
      m_sngSRDVersion = Value
    End Set
  End Property

  Public Property ProjectName() As String
    Get
      Return m_strProjectName
    End Get
    Set(ByVal Value As String)
      m_strProjectName = Value
    End Set
  End Property

  Public Property SRD_Path() As String
    Get
      Return m_strSRD_Path
    End Get
    Set(ByVal Value As String)
      m_strSRD_Path = Value
    End Set
  End Property

  Public Property Input_Path() As String
    Get
      Return m_strInput_Path
    End Get
    Set(ByVal Value As String)
      m_strInput_Path = Value
    End Set
  End Property

  Public Property Output_Path() As String
    Get
      Return m_strOutput_Path
    End Get
    Set(ByVal Value As String)
      m_strOutput_Path = Value
    End Set
  End Property

  Public Property InputUpdate() As Integer
    Get
      Return m_intInputUpdate
    End Get
    Set(ByVal Value As Integer)
      m_intInputUpdate = Value
    End Set
  End Property

  Public Property OutputUpdate() As Integer
    Get
      Return m_intOutputUpdate
    End Get
    Set(ByVal Value As Integer)
      m_intOutputUpdate = Value
    End Set
  End Property

  Public Property SRDUpdate() As Integer
    Get
      Return m_intSRDUpdate
    End Get
    Set(ByVal Value As Integer)
      m_intSRDUpdate = Value
    End Set
  End Property

End Class
