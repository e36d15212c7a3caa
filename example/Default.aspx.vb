''' <summary>
''' The example's host page: it loads the poll from an in-memory tally and counts the votes cast.
''' The member is taken from the query string (?member=N, 0 when absent).
''' </summary>
Public Class DefaultPage
    Inherits System.Web.UI.Page

    Protected WithEvents Poll As PollControl

    ' The ids do not start at 1.
    Private Shared ReadOnly Tally As New List(Of PollAnswer) From {
        New PollAnswer With {.AnswerId = 11, .AnswerText = "Red", .AnswerCount = 3},
        New PollAnswer With {.AnswerId = 12, .AnswerText = "Green", .AnswerCount = 5},
        New PollAnswer With {.AnswerId = 13, .AnswerText = "Black & white", .AnswerCount = 0}}
    Private Shared ReadOnly Voters As New HashSet(Of Integer)

    ' AutoEventWireup is off, so this Handles clause is the only wiring.
    Private Sub Page_Load(ByVal sender As Object, ByVal e As EventArgs) Handles Me.Load
        Poll.MemberId = Val(Request.QueryString("member"))
        If Not IsPostBack Then
            SyncLock Tally
                Poll.PollId = 1
                Poll.CanVote = Not Voters.Contains(Poll.MemberId)
                For Each a As PollAnswer In Tally
                    Poll.AddPollAnswer(Poll.PollId, a.AnswerId, a.AnswerText, a.AnswerCount)
                Next
            End SyncLock
        End If
    End Sub

    Private Sub Poll_CastVote(ByVal PollId As Integer, ByVal AnswerId As String, ByVal MemberId As Integer) Handles Poll.CastVote
        SyncLock Tally
            If Voters.Add(MemberId) Then Tally.Find(Function(a) a.AnswerId = CInt(AnswerId)).AnswerCount += 1
        End SyncLock
        Response.Redirect(Request.RawUrl)
    End Sub
End Class
