Option Explicit On

Namespace DateTimePickerControl

    Public Enum DateTimePickerFormat
        Medium
    End Enum

    ''' <summary>
    ''' A date picker whose date is shown in the device's medium form, such as "15 Dec 2026".
    ''' </summary>
    Public Class DatePicker
        Inherits System.Windows.Forms.DateTimePicker

        Private m_DateFormat As DateTimePickerFormat

        Public Property DateFormat() As DateTimePickerFormat
            Get
                Return m_DateFormat
            End Get
            Set(ByVal Value As DateTimePickerFormat)
                m_DateFormat = Value
                Me.Format = System.Windows.Forms.DateTimePickerFormat.Custom
                Me.CustomFormat = "d MMM yyyy"
            End Set
        End Property

    End Class

End Namespace
