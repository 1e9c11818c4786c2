Option Strict On

Namespace NORLANIA.dMAP110.Common

    ''' <summary>
    ''' Exception with a program message: the text is looked up by message ID in the message
    ''' resources (MessageCenter); a text that is no ID is taken as it is.
    ''' </summary>
    <Serializable()>
    Public Class MAPException
        Inherits Exception

        ''' <summary>Kind of message (how the program shows it). Names in use for the same kind share a value.</summary>
        Public Enum ExceptionInfoTypes
            None = 0
            [Error] = 1
            ErrorMessage = 1
            MAP_ERROR = 1
            InternalException = 2
            Warning = 3
            Info = 4
            Information = 4
            UserInfo = 4
            StatusInfo = 5
            IsReadStateMsg = 5
            Message = 6
            MessageOnly = 6
            MessageId = 7
            GUID = 8
            d2Notification = 9
        End Enum

        Private ReadOnly m_MessageId As String
        Private ReadOnly m_InfoType As ExceptionInfoTypes

        Public Sub New(ByVal aMessageIdOrText As String, ByVal aInfoType As ExceptionInfoTypes)
            MyBase.New(MessageCenter.GetMessage(aMessageIdOrText))
            m_MessageId = aMessageIdOrText
            m_InfoType = aInfoType
        End Sub

        Public Sub New(ByVal aMessageIdOrText As String, ByVal aInfoType As ExceptionInfoTypes, ByVal aInnerException As Exception)
            MyBase.New(MessageCenter.GetMessage(aMessageIdOrText), aInnerException)
            m_MessageId = aMessageIdOrText
            m_InfoType = aInfoType
        End Sub

        Public Sub New(ByVal aMessageIdOrText As String)
            Me.New(aMessageIdOrText, ExceptionInfoTypes.Error)
        End Sub

        Protected Sub New(ByVal aInfo As Runtime.Serialization.SerializationInfo, ByVal aContext As Runtime.Serialization.StreamingContext)
            MyBase.New(aInfo, aContext)
            m_MessageId = aInfo.GetString("MessageId")
            m_InfoType = CType(aInfo.GetInt32("InfoType"), ExceptionInfoTypes)
        End Sub

        Public Overrides Sub GetObjectData(ByVal aInfo As Runtime.Serialization.SerializationInfo, ByVal aContext As Runtime.Serialization.StreamingContext)
            MyBase.GetObjectData(aInfo, aContext)
            aInfo.AddValue("MessageId", m_MessageId)
            aInfo.AddValue("InfoType", CInt(m_InfoType))
        End Sub

        ''' <summary>The message ID (or text) the exception was created with.</summary>
        Public ReadOnly Property MessageId As String
            Get
                Return m_MessageId
            End Get
        End Property

        Public ReadOnly Property InfoType As ExceptionInfoTypes
            Get
                Return m_InfoType
            End Get
        End Property

        ''' <summary>The message text shown to the user.</summary>
        Public ReadOnly Property MAPMessage As String
            Get
                Return Message
            End Get
        End Property
    End Class

End Namespace
