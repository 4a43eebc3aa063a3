Option Strict On

''' <summary>
''' COM-visible class with no members of its own; the GUID constants below fix its COM identity.
''' </summary>
<ComClass(ConnectionArgs.ClassId, ConnectionArgs.InterfaceId, ConnectionArgs.EventsId)> _
Public Class ConnectionArgs

#Region "COM GUIDs"
    ' These GUIDs provide the COM identity for this class 
    ' and its COM interfaces. If you change them, existing 
    ' clients will no longer be able to access the class.
    Public Const ClassId As String = "045aecc0-14c6-45a9-b333-dd1f06e4756a"
    Public Const InterfaceId As String = "296f5331-f43d-4b98-b808-acd05890252b"
    Public Const EventsId As String = "eb62f19c-47d0-4a41-93a7-81c2688df677"
#End Region

    ''' <summary>
    ''' Defers to the base implementation, so this returns the full type name.
    ''' </summary>
    Public Overrides Function ToString() As String
        Return MyBase.ToString()
    End Function

End Class
