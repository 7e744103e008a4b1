Imports System.Collections.Generic
Imports GalraNo.Data
Imports GalraNo.Epm.Components.Misc
Imports GalraNo.Epm.Components.Odbc

Namespace Global.GalraNo.Epm.Components.SignificantEvents

    ''' <summary>
    ''' The significant events the logon records; each name is the event_enum of its
    ''' sig_events_mstr row.
    ''' </summary>
    Public Enum EventIDConstants
        ConcurrentLogonError = 1
        ConcurrentLogonExceedError = 2
    End Enum

    ''' <summary>
    ''' Writes significant events (sig_events rows) for the user and practice set in MMMisc. Events
    ''' are gathered in layers: add a layer, add events to its MMEvents, then Save.
    ''' </summary>
    Public Class MITAREXSigEvents
        Public Property MMODBC As NGEPMCDB
        Public Property MMMisc As MITAREXMisc
        Public ReadOnly Property MMLayers As New MITAREXLayers(Me)
    End Class

    Public Class MITAREXLayers
        Private ReadOnly moSigEvents As MITAREXSigEvents
        Private ReadOnly mcolLayers As New Dictionary(Of Integer, MITAREXLayer)
        Private miNextIndex As Integer

        Friend Sub New(ByVal oSigEvents As MITAREXSigEvents)
            moSigEvents = oSigEvents
        End Sub

        Public Function Add(ByVal sKey As String) As MITAREXLayer
            miNextIndex += 1
            Dim oLayer As New MITAREXLayer(miNextIndex, moSigEvents)
            mcolLayers.Add(miNextIndex, oLayer)
            Return oLayer
        End Function

        Public Sub Remove(ByVal iIndex As Integer)
            mcolLayers.Remove(iIndex)
        End Sub
    End Class

    Public Class MITAREXLayer
        Public ReadOnly Property Index As Integer
        Public ReadOnly Property MMEvents As MITAREXEvents

        Friend Sub New(ByVal iIndex As Integer, ByVal oSigEvents As MITAREXSigEvents)
            Index = iIndex
            MMEvents = New MITAREXEvents(oSigEvents)
        End Sub
    End Class

    Public Class MITAREXEvents
        Private ReadOnly moSigEvents As MITAREXSigEvents
        Private ReadOnly mcolEvents As New List(Of MITAREXEvent)

        Public Property DBConnectionString As String
        Public Property DSN As String
        Public Property DBUser As String
        Public Property DBPassword As String

        Friend Sub New(ByVal oSigEvents As MITAREXSigEvents)
            moSigEvents = oSigEvents
        End Sub

        Public Function Add(ByVal sKey As String) As MITAREXEvent
            Dim oEvent As New MITAREXEvent
            mcolEvents.Add(oEvent)
            Return oEvent
        End Function

        Public Sub Clear()
            mcolEvents.Clear()
        End Sub

        ''' <summary>
        ''' Inserts one sig_events row per event, under the sig_id whose event_enum is the event's
        ''' name, created by the user in MMMisc.
        ''' </summary>
        Public Sub Save()
            Using oDB As DatabaseClient = GetDatabaseClient()
                For Each oEvent As MITAREXEvent In mcolEvents
                    Dim sSigID As String = oDB.ExecuteSmartValue("SELECT sig_id FROM sig_events_mstr WHERE event_enum = @event_enum",
                        New SmartParam("@event_enum", oEvent.ID.ToString())).GetString
                    Dim sUser As String = If(moSigEvents.MMMisc Is Nothing, "0", moSigEvents.MMMisc.User)
                    oDB.ExecuteNonQuery("INSERT INTO sig_events (sig_event_id, enterprise_id, practice_id, event_source_type, sig_id, sig_msg, pre_mod, post_mod, created_by, create_timestamp, modified_by, modify_timestamp) " &
                        "VALUES (@sig_event_id, @enterprise_id, @practice_id, @event_source_type, @sig_id, @sig_msg, @pre_mod, @post_mod, @user_id, getdate(), @user_id, getdate())",
                        New SmartParam("@sig_event_id", Guid.NewGuid()),
                        New SmartParam("@enterprise_id", oEvent.EnterpriseID),
                        New SmartParam("@practice_id", oEvent.PracticeID),
                        New SmartParam("@event_source_type", oEvent.Product),
                        New SmartParam("@sig_id", sSigID),
                        New SmartParam("@sig_msg", oEvent.UserFullName & " (" & oEvent.Product & "), logon attempts: " & oEvent.NumberofLogonAttempts),
                        New SmartParam("@pre_mod", If(oEvent.OldData, String.Empty)),
                        New SmartParam("@post_mod", If(oEvent.NewData, String.Empty)),
                        New SmartParam("@user_id", sUser))
                Next
            End Using
        End Sub

        Private Function GetDatabaseClient() As DatabaseClient
            If Not String.IsNullOrEmpty(DBConnectionString) Then
                Return New DatabaseClient(GalraNo.Core.InstanceMgr.ProcessInstance, DatabaseDriver.SqlServer, DBConnectionString)
            End If
            Return New DatabaseClient(GalraNo.Core.InstanceMgr.ProcessInstance, DSN, DBUser, DBPassword)
        End Function
    End Class

    Public Class MITAREXEvent
        Public Property ID As EventIDConstants
        Public Property PracticeID As String
        Public Property EnterpriseID As String
        Public Property OldData As String
        Public Property NewData As String
        Public Property UserFullName As String
        Public Property Product As String
        Public Property NumberofLogonAttempts As Integer
    End Class

End Namespace
