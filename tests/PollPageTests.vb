''' <summary>
''' The voting view, casting a vote and the results view, through the example page served in
''' Mono's ASP.NET. Each test uses members of its own.
''' </summary>
Public Class PollPageTests
    Implements IClassFixture(Of ExampleServer)

    Private ReadOnly Server As ExampleServer

    Public Sub New(ByVal server As ExampleServer)
        Me.Server = server
    End Sub

    ''' <summary>
    ''' Reads the total from the header's "Votes cast: N" span; CInt of an empty group throws, so a
    ''' page without that header fails the test.
    ''' </summary>
    Private Shared Function Total(ByVal html As String) As Integer
        Return CInt(Regex.Match(html, "Votes cast: (\d+)</span>").Groups(1).Value)
    End Function

    ' The results rows: answer text, the bar table's attributes and the percentage.
    Private Shared Function Rows(ByVal html As String) As MatchCollection
        ' Singleline lets .*? cross line breaks, and the lazy steps keep each match inside one
        ' answer's row, so matches come back in answer order.
        Return Regex.Matches(html, "nowrap;"">(?<text>[^<]*)</td>.*?<table (?<bar>[^>]*)>.*?nowrap;"">(?<value>[\d.]+) %</td>", RegexOptions.Singleline)
    End Function

    ' Votes per answer, worked back from the percentages and the total.
    Private Shared Function Counts(ByVal html As String) As Dictionary(Of String, Integer)
        Dim result As New Dictionary(Of String, Integer)
        For Each row As Match In Rows(html)
            ' Percentage times total over 100, rounded by CInt: 62.5 % of 8 votes gives 5; a
            ' repeated answer text keeps only its last row.
            result(row.Groups("text").Value) = CInt(Val(row.Groups("value").Value) * Total(html) / 100)
        Next
        Return result
    End Function

    <Fact>
    Public Sub VotingViewShowsHeaderQuestionAndOneRadioButtonPerAnswer()
        ' No postback happens here, so the page fills the control with the tally and shows the
        ' voting view.
        Dim html As String = Server.Fetch("?member=1")
        Assert.Matches("Votes cast: \d+</span>.*Members : 42</span>", html)
        Assert.Contains(">Which colour do you like best: red, green or black &amp; white?<", html)
        Dim radios As MatchCollection = Regex.Matches(html, "<input[^>]*type=""radio""[^>]*>")
        ' The ids come straight from the page's tally, so they start at 11.
        Assert.Equal({"11", "12", "13"}, From r As Match In radios Select ExampleServer.Attribute(r.Value, "value"))
        Assert.Equal({True, False, False}, From r As Match In radios Select r.Value.Contains("checked="))
        Assert.Contains(">Black &amp; white</label>", html)
        Assert.Matches("<input name=""Poll\$hid"" [^>]*type=""hidden""", html)
        Assert.Matches("<input type=""image"" name=""Poll\$cmdVote""[^>]*src=""Images/CastVote.jpg""", html)
    End Sub

    <Theory>
    <InlineData(2, "13", "Black &amp; white")>
    <InlineData(4, Nothing, "Red")>
    Public Sub CastVoteCountsTheChosenAnswerOrTheOneShownChecked(ByVal member As Integer, ByVal answerId As String, ByVal counted As String)
        ' Voting first as member moves that member to the results view and gives the counts before
        ' member + 1 votes; Nothing posts no click, so the answer rendered checked is the one
        ' counted.
        Dim before As Dictionary(Of String, Integer) = Counts(Server.Vote(member, "12"))
        Dim html As String = Server.Vote(member + 1, answerId)
        Dim after As Dictionary(Of String, Integer) = Counts(html)
        Assert.Equal(3, after.Count)
        For Each answer As String In before.Keys
            ' Only the counted answer gains one vote; every other answer keeps its earlier count.
            Assert.Equal(before(answer) + If(answer = counted, 1, 0), after(answer))
        Next
        ' Once member + 1 has voted, the page no longer offers that member any radio buttons.
        Assert.DoesNotContain("type=""radio""", Server.Fetch("?member=" & (member + 1)))
    End Sub

    <Fact>
    Public Sub ResultsViewShowsBarsAsSharesOfTheVotesAndPercentages()
        Dim html As String = Server.Vote(6, "11")
        Dim answers As MatchCollection = Rows(html)
        Assert.Equal({"Red", "Green", "Black &amp; white"}, From r As Match In answers Select r.Groups("text").Value)
        Dim votes As Dictionary(Of String, Integer) = Counts(html)
        Assert.Equal(Total(html), votes.Values.Sum())
        For i As Integer = 0 To 2
            Dim bar As String = answers(i).Groups("bar").Value
            Assert.Contains("background-image:url(Images/Bar" & (i + 1) & ".jpg)", bar)
            ' Each bar's width is its answer's share of the total in whole percent, rounded by
            ' CInt.
            Assert.Contains("width:" & CInt(votes(answers(i).Groups("text").Value) / Total(html) * 100) & "%", bar)
        Next
        Assert.Contains("Members : 42</span>", html)
    End Sub
End Class
