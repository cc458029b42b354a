Module mdlClasses
    ''' <summary>
    ''' The controller as the Z-Wave plug-in reports it in GetControllerInfo.
    ''' </summary>
    Public Class controller_data
        Public Property controller_nodeid As Integer
        Public Property is_primary As Boolean
        Public Property num_nodes As Integer
        Private m_PollingSuspended As Boolean

        ''' <summary>
        ''' Setting it tells the plug-in to stop (True) or resume (False) polling.
        ''' </summary>
        Public Property PollingSuspended As Boolean
            Get
                Return m_PollingSuspended
            End Get
            Set(value As Boolean)
                SuspendPolling(Not value)
                m_PollingSuspended = value
            End Set
        End Property
    End Class

    Public Class clsZWave
        Public nodeid As Integer
        Public remote_interface As Integer
        Public zwave_MFG_ID As String
        Public zwave_MFG_Prod_ID As String
        Public zwave_MFG_Prod_Type As String
    End Class
End Module
