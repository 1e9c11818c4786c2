Option Strict On

Imports System.Reflection
Imports NORLANIA.MAP.Common

Namespace NORLANIA.dMAP.Common

    ''' <summary>
    ''' Device info handed to the features: identity of the device, its configuration string,
    ''' the device description it was built from and the device-specific assemblies found for
    ''' its model (key = model prefix).
    ''' </summary>
    Public Class DeviceInfo

        Private ReadOnly m_DeviceDescriptionDataSet As DeviceDescriptionDataSet
        Private ReadOnly m_Owner As Object
        Private ReadOnly m_SpecificDeviceAssemblyList As New Dictionary(Of String, Assembly)(StringComparer.OrdinalIgnoreCase)

        ''' <param name="aDeviceDescriptionDataSet">The model the info is based on (may be Nothing).</param>
        ''' <param name="aOwner">The object that created the info (may be Nothing).</param>
        Public Sub New(ByVal aDeviceDescriptionDataSet As DeviceDescriptionDataSet, ByVal aOwner As Object)
            m_DeviceDescriptionDataSet = aDeviceDescriptionDataSet
            m_Owner = aOwner
            If aDeviceDescriptionDataSet IsNot Nothing AndAlso aDeviceDescriptionDataSet.SingletonDD IsNot Nothing Then
                Dim lDD As DeviceDescriptionDataSet.DDsRow = aDeviceDescriptionDataSet.SingletonDD
                If Not lDD.IsDDModelIDNull Then ModelId = lDD.DDModelID
                DlmsDeviceId = lDD.DDDeviceID
            End If
        End Sub

        Public Property DlmsDeviceId As String
        Public Property ModelId As String
        Public Property ConfigurationString As String

        Public ReadOnly Property DeviceDescriptionDataSet As DeviceDescriptionDataSet
            Get
                Return m_DeviceDescriptionDataSet
            End Get
        End Property

        Public ReadOnly Property Owner As Object
            Get
                Return m_Owner
            End Get
        End Property

        ''' <summary>Device-specific feature assemblies by model prefix.</summary>
        Public ReadOnly Property SpecificDeviceAssemblyList As Dictionary(Of String, Assembly)
            Get
                Return m_SpecificDeviceAssemblyList
            End Get
        End Property

        ''' <summary>The calendar of the device's dates (the model's, else Gregorian).</summary>
        Public ReadOnly Property Calendar As Globalization.Calendar
            Get
                If m_DeviceDescriptionDataSet IsNot Nothing AndAlso m_DeviceDescriptionDataSet.SingletonDD IsNot Nothing Then
                    Return m_DeviceDescriptionDataSet.SingletonDD.DDCalendarObject
                End If
                Return New Globalization.GregorianCalendar()
            End Get
        End Property

        Public Overrides Function ToString() As String
            Return String.Format(Globalization.CultureInfo.InvariantCulture, "{0} {1}", ModelId, DlmsDeviceId).Trim()
        End Function
    End Class

End Namespace
