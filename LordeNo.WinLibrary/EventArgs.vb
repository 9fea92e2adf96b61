''' <summary>
''' Carries the status bar text and cursor published on topic://LordeNoWin/statusupdate.
''' </summary>
Public Class StatusEventArgs
    Inherits EventArgs

    Private mStatusText As String
    Private mCursor As Cursor

    Public Sub New(ByVal newText As String, ByVal cursor As Cursor)
        mStatusText = newText
        mCursor = cursor
    End Sub

    Public ReadOnly Property StatusText() As String
        Get
            Return mStatusText
        End Get
    End Property

    Public ReadOnly Property Cursor() As Cursor
        Get
            Return mCursor
        End Get
    End Property
End Class

''' <summary>
''' Carries the window title published on topic://LordeNoWin/titleupdate.
''' </summary>
Public Class TitleEventArgs
    Inherits EventArgs

    Private mTitleText As String

    Public Sub New(ByVal newText As String)
        mTitleText = newText
    End Sub

    Public ReadOnly Property TitleText() As String
        Get
            Return mTitleText
        End Get
    End Property
End Class

''' <summary>
''' Carries an activity text typed in a list view, published on topic://LordeNoWin/activityadded.
''' </summary>
Public Class ActivityAddedEventArgs
    Inherits EventArgs

    Private mActivityAddedText As String

    Public Sub New(ByVal text As String)
        mActivityAddedText = text
    End Sub

    Public ReadOnly Property ActivityAddedText() As String
        Get
            Return mActivityAddedText
        End Get
    End Property
End Class
