Option Strict On

''' <summary>
''' Error event data: a category from PenetrometerErrors plus free text. The parameterless
''' constructor leaves the message as Nothing and the category as InvalidComport.
''' </summary>
<ComClass(ErrorEventArgs.ClassId, ErrorEventArgs.InterfaceId, ErrorEventArgs.EventsId)> _
Public Class ErrorEventArgs
    Inherits System.EventArgs

#Region "COM GUIDs"
    ' These GUIDs provide the COM identity for this class 
    ' and its COM interfaces. If you change them, existing 
    ' clients will no longer be able to access the class.
    Public Const ClassId As String = "10b42b14-0c77-41fe-b8c2-ee17f18cf344"
    Public Const InterfaceId As String = "2f6a480f-825b-4495-8ed2-6c436bc63df5"
    Public Const EventsId As String = "08e5d99d-a01c-4b0e-90b9-84a358202649"
#End Region

    ''' <summary>
    ''' Enumerations that a user can check on when a Penetrometer error occurs
    ''' <remarks></remarks>
    ''' </summary>
    Public Enum PenetrometerErrors
        ''' <summary>
        ''' Values are implicit: InvalidComport = 0 and DeviceError = 1. COM clients see these
        ''' numbers, so new members belong at the end.
        ''' </summary>
        InvalidComport
        DeviceError
    End Enum

    Private _errorMessage As String
    Private _errors As PenetrometerErrors

    Public Sub New()
    End Sub

    Public Sub New(ByVal errorCode As PenetrometerErrors, ByVal errorMessage As String)
        _errorMessage = errorMessage
        _errors = errorCode
    End Sub

    Public Property ErrorMessage() As String
        Get
            Return _errorMessage
        End Get
        Set(ByVal value As String)
            _errorMessage = value
        End Set
    End Property

    Public Property Errors() As PenetrometerErrors
        Get
            Return _errors
        End Get
        Set(ByVal value As PenetrometerErrors)
            _errors = value
        End Set
    End Property
End Class
