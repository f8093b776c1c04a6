Public Class SQLState

    Public bOldState As Boolean = False
    Public bNewState As Boolean = False
    Public sSQLEngine As String = ""
End Class

Public Class PropertyPage

    Public Sub New()
        MyBase.New()

        '  This call is required by the Windows Form Designer.
        InitializeComponent()

        '  Add any initialization after the InitializeComponent() call
        '
    End Sub

#Region "Methods"

    ''' <summary>
    ''' Defaults to the runtime class name, so a subclass without an override shows its own type
    ''' name.
    ''' </summary>
    Public Overridable ReadOnly Property Text() As String
        Get
            Return Me.GetType().Name
        End Get
    End Property

    Public Overridable ReadOnly Property Image() As Image
        Get
            ' Nothing means no image unless a subclass overrides this.
            Return Nothing
        End Get
    End Property

    Public Overridable Sub OnSetActive()
    End Sub


#End Region
End Class
