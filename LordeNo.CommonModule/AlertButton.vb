''' <summary>
''' A Windows Forms button that shows one of two foreground/background color pairs, depending on an
''' alert flag. Each color setter stores its value and immediately reapplies the style. A change to
''' the pair now showing appears at once, while the other pair is kept for later. SetAlertStyle is
''' the only member here that writes ForeColor and BackColor.
''' </summary>
Public Class AlertButton
    Inherits System.Windows.Forms.Button

    Private mOnAlert As Boolean = False
    Private mAlertForeColor As Color
    Private mAlertBackColor As Color
    Private mNonAlertForeColor As Color
    Private mNonAlertBackColor As Color



    Public Property NonAlertForeColoer() As Color
        Get
            Return Me.mNonAlertForeColor
        End Get
        Set(ByVal Value As Color)
            Me.mNonAlertForeColor = Value
            Me.SetAlertStyle()
        End Set
    End Property

    Public Property NonAlertBackColoer() As Color
        Get
            Return Me.mNonAlertBackColor
        End Get
        Set(ByVal Value As Color)
            Me.mNonAlertBackColor = Value
            Me.SetAlertStyle()
        End Set
    End Property


    Public Property AlertForeColor() As Color
        Get
            Return Me.mAlertForeColor
        End Get
        Set(ByVal Value As Color)
            Me.mAlertForeColor = Value
            Me.SetAlertStyle()
        End Set
    End Property

    Public Property AlertBackColor() As Color
        Get
            Return Me.mAlertBackColor
        End Get
        Set(ByVal Value As Color)
            Me.mAlertBackColor = Value
            Me.SetAlertStyle()
        End Set
    End Property


    Public Property OnAlert() As Boolean
        Get
            Return Me.mOnAlert
        End Get
        Set(ByVal Value As Boolean)
            ' Reapplies only when the flag actually flips, so setting the same value leaves any
            ' colors assigned directly to ForeColor or BackColor as they are.
            If Value <> Me.mOnAlert Then
                Me.mOnAlert = Value
                SetAlertStyle()
            End If
        End Set
    End Property

    Private Sub SetAlertStyle()

        If mOnAlert Then
            Me.ForeColor = Me.mAlertForeColor
            Me.BackColor = Me.mAlertBackColor
        Else
            Me.ForeColor = Me.mNonAlertForeColor
            Me.BackColor = Me.mNonAlertBackColor
        End If
    End Sub

End Class
