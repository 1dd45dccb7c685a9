Public Class InterfaceDevice

    Public Class Behavior
        Public Sub New(btnEvent As String, curPlayRate As Double, action As Action)
            mBtnEvent = btnEvent
            mCurPlayRate = curPlayRate
            mAction = action
        End Sub

        Public Property btnEvent As String
            Get
                Return mBtnEvent
            End Get
            Set(value As String)
                mBtnEvent = value
            End Set
        End Property
        Public Property curPlayRate As Double
            Get
                Return mCurPlayRate
            End Get
            Set(value As Double)
                mCurPlayRate = value
            End Set
        End Property
        Public Property action As Action
            Get
                Return mAction
            End Get
            Set(value As Action)
                mAction = value
            End Set
        End Property

        Private mBtnEvent As String
        Private mCurPlayRate As Double
        Private mAction As Action
    End Class
    Public Class Button
        Public Sub New(Name As String, Visible As Boolean, PositionX As Single, PositionY As Single, Optional TextLine1 As String = "", Optional TextLine2 As String = "")
            mName = Name
            mTextLine1 = TextLine1
            mTextLine2 = TextLine2
            mVisible = Visible
            mPositionX = PositionX
            mPositionY = PositionY
        End Sub
        Public Property Name As String
            Get
                Return mName
            End Get
            Set(value As String)
                mName = value
            End Set
        End Property
        Public Property TextLine1 As String
            Get
                Return mTextLine1
            End Get
            Set(value As String)
                mTextLine1 = value
            End Set
        End Property

        Public Property TextLine2 As String
            Get
                Return mTextLine2
            End Get
            Set(value As String)
                mTextLine2 = value
            End Set
        End Property

        Public Property Visible As Boolean
            Get
                Return mVisible
            End Get
            Set(value As Boolean)
                mVisible = value
            End Set
        End Property

        Public Property PositionX As Single
            Get
                Return mPositionX
            End Get
            Set(value As Single)
                mPositionX = value
            End Set
        End Property
        Public Property PositionY As Single
            Get
                Return mPositionY
            End Get
            Set(value As Single)
                mPositionY = value
            End Set
        End Property
        Friend mBehaviors As New ArrayList

        Private mName As String
        Private mTextLine1 As String
        Private mTextLine2 As String
        Private mVisible As Boolean

        Private mPositionX As Single
        Private mPositionY As Single

        Function GetBehavior(btnEvent As String, curPlayRate As Double) As Behavior
            For Each behavior As Behavior In mBehaviors
                If Not Double.IsNaN(curPlayRate) Then
                    'If this is a function with a cuplayrate comparison then do a comparison and check btnevent
                    If UCase(behavior.btnEvent) = UCase(btnEvent) And behavior.curPlayRate = curPlayRate Then
                        Return behavior
                    End If
                Else
                    If UCase(behavior.btnEvent) = UCase(btnEvent) And Double.IsNaN(behavior.curPlayRate) Then
                        Return behavior
                    End If
                End If
            Next
            Return Nothing
        End Function
    End Class

    Public Sub New(DeviceName As String)
        mDeviceName = DeviceName
    End Sub
    Public Property DeviceName As String
        Get
            Return mDeviceName
        End Get
        Set(value As String)
            mDeviceName = value
        End Set
    End Property

    Function GetButton(Name As String) As Button
        For Each btn As Button In mButtons
            If UCase(btn.Name) = UCase(Name) Then
                Return btn
            End If
        Next
        Return Nothing
    End Function

    Function GetButtonByBehavior(searchBehavior As Behavior) As Button
        'Loop through all of the buttons
        For Each btn As Button In mButtons
            'Loop through the buttons behaviors
            For Each behavior As Behavior In btn.mBehaviors

                If (UCase(searchBehavior.btnEvent) = UCase(behavior.btnEvent) Or UCase(behavior.btnEvent) = "DOUBLECLICK") And UCase(searchBehavior.action.Name) = UCase(behavior.action.Name) And UCase(searchBehavior.action.FuncName) = UCase(behavior.action.FuncName) And searchBehavior.action.FuncParam = behavior.action.FuncParam Then
                    Return btn
                End If
            Next
        Next
        Return Nothing
    End Function

    Friend mButtons As New ArrayList
    Private mDeviceName As String
End Class
