Imports NORLANIA.MAP.Common
Imports NORLANIA.MAP.Client.GUILayer.Windows
Imports NORLANIA.MAP.Server

Public Class dMAP110ProfileBufferSelector1Model
    Inherits ProfileBufferSelector1Model

    ' Once time of use configuration and billing period data are automatically provided with a 
    ' new meter reading task, the missing from/to date validation should probably be skipped, 
    ' but keep the event/property for now in case it is reverted again
    Public Event FromToValidationErrorChanged As EventHandler(Of StringValueEventArgs)

    Private m_FromToValidationError As String = Nothing
    Public Property FromToValidationError As String
        Get
            Return m_FromToValidationError
        End Get
        Set(value As String)
            ' String.Equals treats Nothing and "" as different, so switching between them
            ' still raises the event. Any other repeated value neither raises it nor
            ' revalidates.
            If Not String.Equals(value, m_FromToValidationError) Then
                m_FromToValidationError = value
                RaiseEvent FromToValidationErrorChanged(Me, New StringValueEventArgs(value))
                ValidateSelector1()
            End If
        End Set
    End Property

    Protected Overrides Sub ValidateSelector1()
        ' Nothing and an empty string both count as "no error". The selector is valid only
        ' once its parameter is initialized.
        IsSelector1Valid = IsSelector1ParameterInitialized AndAlso String.IsNullOrEmpty(FromToValidationError)
    End Sub
    
End Class
