Option Strict On

<ComClass(ControlArgs.ClassId, ControlArgs.InterfaceId, ControlArgs.EventsId)> _
Public Class ControlArgs

#Region "COM GUIDs"
    ' These GUIDs provide the COM identity for this class 
    ' and its COM interfaces. If you change them, existing 
    ' clients will no longer be able to access the class.
    Public Const ClassId As String = "dfd5a7a3-8046-487e-af22-b9887e94f10e"
    Public Const InterfaceId As String = "8fc8c738-8d46-40d9-89e9-bec6843f4ac7"
    Public Const EventsId As String = "b28467cc-f1aa-47f2-ad6b-797cfc894982"
#End Region

    Public Overrides Function ToString() As String
        Return MyBase.ToString()
    End Function

End Class
