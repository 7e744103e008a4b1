Option Strict On
Option Explicit On

''' <summary>
''' Pairs a practice ID with a name; neither value is checked.
''' </summary>
Friend Class NGCPractice

    ''' <summary>
    ''' Both fields start empty, so a default instance never returns Nothing.
    ''' </summary>
    Public Sub New()
        msPracticeID = String.Empty
        msPracticeName = String.Empty
    End Sub

    ''' <summary>
    ''' Arguments are stored as given, so Nothing here replaces the empty-string defaults set above.
    ''' </summary>
    Public Sub New(ByVal sPracticeID As String, ByVal sPracticeName As String)
        msPracticeID = String.Empty
        msPracticeName = String.Empty

        msPracticeID = sPracticeID
        msPracticeName = sPracticeName
    End Sub

    Public Property PracticeID() As String
        Get
            PracticeID = msPracticeID
        End Get
        Set(ByVal Value As String)
            msPracticeID = Value
        End Set
    End Property
    Public Property PracticeName() As String
        Get
            PracticeName = msPracticeName
        End Get
        Set(ByVal Value As String)
            msPracticeName = Value
        End Set
    End Property

    ''' <summary>
    ''' Reached only through the two properties.
    ''' </summary>
    Private msPracticeID As String
    Private msPracticeName As String

End Class
