Namespace Global.Ixbetra.Controls
    ''' <summary>
    ''' A DateTimePicker whose UserSetValue tells, during ValueChanged, whether the change came
    ''' from the user rather than from code setting Value.
    ''' </summary>
    Public Class DateTimePickerUser : Inherits DateTimePicker

        Private _SettingByCode As Boolean

        Public ReadOnly Property UserSetValue As Boolean
            Get
                Return Not _SettingByCode
            End Get
        End Property

        Public Shadows Property Value As DateTime
            Get
                Return MyBase.Value
            End Get
            Set(value As DateTime)
                _SettingByCode = True
                Try
                    MyBase.Value = value
                Finally
                    _SettingByCode = False
                End Try
            End Set
        End Property
    End Class
End Namespace
