''' <summary>
''' The rules that the results view rests on, with the control rendered on a page of its own.
''' </summary>
Public Class PollRulesTests

    ''' <summary>
    ''' Adding the control to a page gives it a parent before RenderControl writes its markup
    ''' straight into the string, with no request involved.
    ''' </summary>
    Private Shared Function Render(ByVal poll As PollControl) As String
        Dim page As New System.Web.UI.Page With {.EnableEventValidation = False}
        page.Controls.Add(poll)
        Using writer As New StringWriter
            poll.RenderControl(New System.Web.UI.HtmlTextWriter(writer))
            Return writer.ToString
        End Using
    End Function

    <Fact>
    Public Sub WithoutVotesBarsHaveZeroWidthAndCountsShowWithoutMemberCell()
        Dim poll As New PollControl With {.VotesCaption = "Votes", .MemberCount = 42}
        poll.AddPollAnswer(1, 7, "Yes", 0)
        poll.AddPollAnswer(1, 8, "No", 0)
        Dim html As String = Render(poll)
        Assert.Contains("<td align=""right"" valign=""middle""><span>Votes 0</span></td>", html)
        Assert.DoesNotContain("Members", html)
        ' Each of the two answers gets a zero-pixel bar with no background image.
        Assert.Equal(2, Regex.Matches(html, "style=""height:20px;width:0px;").Count)
        Assert.DoesNotContain("Bar", html)
        Assert.Equal(2, Regex.Matches(html, "nowrap;"">0</td>").Count)
    End Sub

    <Fact>
    Public Sub BarsCycleThroughTenImagesAndVoteCountIsTheSumOfTheAnswers()
        ' The preset VoteCount of 99 is replaced: after ten answers of one vote and one of two, it
        ' reads 12.
        Dim poll As New PollControl With {.ImagesFolder = "pics", .VoteCount = 99}
        For id As Integer = 1 To 11
            poll.AddPollAnswer(1, id, "Answer " & id, If(id = 11, 2, 1))
        Next
        Dim html As String = Render(poll)
        Assert.Equal(12, poll.VoteCount)
        Dim bars As String() = (From m As Match In Regex.Matches(html, "url\(([^)]*)\);height:20px;width:(\d+)%") Select m.Groups(1).Value & " " & m.Groups(2).Value).ToArray()
        Assert.Equal(11, bars.Length)
        ' One vote of twelve is 8.33 %, written as width 8; the eleventh answer wraps back to Bar1
        ' with 2 of 12, about 16.7, written as 17.
        Assert.Equal("pics/Bar1.jpg 8", bars(0))
        Assert.Equal("pics/Bar10.jpg 8", bars(9))
        Assert.Equal("pics/Bar1.jpg 17", bars(10))
        Assert.Contains("nowrap;"">2</td>", html)
    End Sub
End Class
