' Stand-in for the add-in interfaces Office loads an add-in through (Extensibility), and for
' Office's command bars (Microsoft.Office.Core): the host that loads the add-in is the caller.
Namespace Extensibility
    Public Enum ext_ConnectMode
        ext_cm_Startup = 1
    End Enum

    Public Enum ext_DisconnectMode
        ext_dm_HostShutdown = 0
        ext_dm_UserClosed = 1
    End Enum

    Public Interface IDTExtensibility2
        Sub OnConnection(ByVal Application As Object, ByVal ConnectMode As ext_ConnectMode, ByVal AddInInst As Object, ByRef custom As System.Array)
        Sub OnDisconnection(ByVal RemoveMode As ext_DisconnectMode, ByRef custom As System.Array)
        Sub OnAddInsUpdate(ByRef custom As System.Array)
        Sub OnStartupComplete(ByRef custom As System.Array)
        Sub OnBeginShutdown(ByRef custom As System.Array)
    End Interface
End Namespace

Namespace Microsoft.Office.Core
    Public Enum MsoControlType
        msoControlButton = 1
    End Enum

    Public Enum MsoButtonStyle
        msoButtonCaption = 2
    End Enum

    Public Enum MsoBarPosition
        msoBarTop = 1
    End Enum

    ''' <summary>A host's command bars.</summary>
    Public Class CommandBars
        Implements IEnumerable
        Private ReadOnly bars As New List(Of CommandBar)

        ''' <summary>
        ''' Position, MenuBar and Temporary are ignored and a name already in use is accepted,
        ''' whereas Office fails on a duplicate bar name and drops a Temporary bar when the host
        ''' closes.
        ''' </summary>
        Public Function Add(Optional ByVal Name As Object = Nothing, Optional ByVal Position As Object = Nothing, Optional ByVal MenuBar As Object = Nothing, Optional ByVal Temporary As Object = Nothing) As CommandBar
            Dim bar As New CommandBar With {.Name = CStr(Name)}
            bars.Add(bar)
            Return bar
        End Function

        Public Function GetEnumerator() As IEnumerator Implements IEnumerable.GetEnumerator
            Return bars.ToList().GetEnumerator()
        End Function
    End Class

    Public Class CommandBar
        Public Property Name As String
        Public Property Visible As Boolean
        Public ReadOnly Controls As New CommandBarControls
    End Class

    Public Class CommandBarControls
        Implements IEnumerable
        Friend ReadOnly buttons As New List(Of CommandBarButton)

        ''' <summary>
        ''' Type is ignored: every control added is a CommandBarButton, whereas Office creates the
        ''' kind of control Type asks for, such as a popup.
        ''' </summary>
        Public Function Add(Optional ByVal Type As Object = Nothing, Optional ByVal Id As Object = Nothing, Optional ByVal Parameter As Object = Nothing, Optional ByVal Before As Object = Nothing, Optional ByVal Temporary As Object = Nothing) As CommandBarButton
            Dim button As New CommandBarButton(Me)
            buttons.Add(button)
            Return button
        End Function

        Public Function GetEnumerator() As IEnumerator Implements IEnumerable.GetEnumerator
            Return buttons.ToList().GetEnumerator()
        End Function
    End Class

    ''' <summary>A button; Execute is what pressing it does: it raises Click.</summary>
    Public Class CommandBarButton
        Private ReadOnly owner As CommandBarControls
        Public Property Caption As String
        Public Property Tag As String
        Public Property Style As MsoButtonStyle
        Public Property OnAction As String
        Public Property Visible As Boolean

        Public Event Click(ByVal Ctrl As CommandBarButton, ByRef CancelDefault As Boolean)

        Friend Sub New(ByVal owner As CommandBarControls)
            Me.owner = owner
        End Sub

        Public Sub Delete(Optional ByVal Temporary As Object = Nothing)
            owner.buttons.Remove(Me)
        End Sub

        Public Sub Execute()
            Dim cancel As Boolean = False
            RaiseEvent Click(Me, cancel)
        End Sub
    End Class
End Namespace
