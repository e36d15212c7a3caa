' Renders a poll as a composite control. Callers add answers with AddPollAnswer, which keeps a
' running vote total and stores the answer collection in view state. When child controls are
' built, CanVote chooses between two views: a voting form with radio buttons and an image button,
' or a results view with one bar and one figure per answer. A radio click copies its answer id
' into a hidden field through client script, and the button's server click raises CastVote with
' the poll id, that field's posted value and the member id. Most settings live in view state and
' so persist across postbacks, while MemberId, SiteId and ImagesFolder are plain fields that must
' be set on every request.
Imports System.ComponentModel
Imports System.Web.UI

''' <summary>
''' The class is marked Serializable and its answer types are too, because the answer collection is
''' put into view state, which can only persist serializable objects of non-primitive types.
''' </summary>
<Serializable(), ToolboxData("<{0}:PollControl runat=server></{0}:PollControl>"), _
    DefaultProperty("Text")> _
Public Class PollControl
    Inherits System.Web.UI.WebControls.CompositeControl

    ''' <summary>
    ''' Raised only from btn_Click. AnswerId arrives as the string the hidden field posted back, not
    ''' as a parsed integer, so handlers must convert it themselves.
    ''' </summary>
    Event CastVote(ByVal PollId As Integer, ByVal AnswerId As String, ByVal MemberId As Integer)

#Region "Members"
    ''' <summary>
    ''' Declared WithEvents so btn_Click can handle its Click. The same instance is reused each time
    ''' PollTable runs, and it is placed in the tree only when CanVote is true.
    ''' </summary>
    Private WithEvents btn As New System.Web.UI.WebControls.ImageButton
    ''' <summary>
    ''' Neither member reads this field.
    ''' </summary>
    Private _SelectedValue As String
    ''' <summary>
    ''' The working copy that AddPollAnswer appends to. Rendering instead reads the copy stored in
    ''' view state through the PollAnswer property.
    ''' </summary>
    Private _PollAnswers As New PollAnswers
    Private _MemberId As Integer
    Private _SiteId As Integer
    ''' <summary>
    ''' This value is returned by ImagesFolder, which appends a trailing slash when one is missing.
    ''' </summary>
    Private _ImagesFolder As String = "Images/"

    ''' <summary>
    ''' Holds the chosen answer id. Client script writes it through the id "&lt;ClientID&gt;_hid",
    ''' and btn_Click reads its posted value.
    ''' </summary>
    Private hid As New System.Web.UI.HtmlControls.HtmlInputHidden
    ''' <summary>
    ''' Holds the CanVote flag as text. It is placed in both views, and the vote button's client
    ''' script sets it to 'False' before posting.
    ''' </summary>
    Private hidVote As New System.Web.UI.HtmlControls.HtmlInputHidden

#End Region

#Region "Properties"

    <Localizable(True)> _
      <DefaultValue(False), Category("Data"), Bindable(True)> _
      Public Property ShowPercentage() As Boolean
        Get
            ' The stored Boolean is read into a String and converted back. An unset key yields
            ' Nothing, which is treated as False.
            Dim o As String = ViewState("ShowPercentage")
            If o Is Nothing Then
                Return False
            Else
                Return CType(o, Boolean)
            End If
        End Get
        Set(ByVal Value As Boolean)
            ViewState("ShowPercentage") = Value
        End Set
    End Property

    <Bindable(True), Category("Data"), Localizable(True)> _
       Public Property ShowMemberCount() As Boolean
        Get
            Dim o As String = ViewState("ShowMemberCount")
            If o Is Nothing Then
                Return False
            Else
                Return CType(o, Boolean)
            End If
        End Get
        Set(ByVal Value As Boolean)
            ViewState("ShowMemberCount") = Value
        End Set
    End Property

    <Bindable(True), DefaultValue("Poll Question"), Localizable(True), Category("Appearance")> _
    Public ReadOnly Property PollAnswer() As PollAnswers
        Get
            ' Returns Nothing until AddPollAnswer has run at least once, and both views check for
            ' that before looping.
            Return CType(Me.ViewState("PollAnswers"), PollAnswers)
        End Get
    End Property

    Public Property MemberId() As Integer
        Get
            Return _MemberId
        End Get
        Set(ByVal Value As Integer)
            _MemberId = Value
        End Set
    End Property

    Public Property SiteId() As Integer
        Get
            Return _SiteId
        End Get
        Set(ByVal Value As Integer)
            _SiteId = Value
        End Set
    End Property
    <Bindable(True), DefaultValue(0), Category("Data"), Localizable(True)> _
    Public Property PollId() As Integer
        Get
            ' An unset key converts from Nothing to 0.
            Return CType(ViewState("PollId"), Integer)
        End Get
        Set(ByVal Value As Integer)
            ViewState("PollId") = Value
        End Set
    End Property

    <NotifyParentProperty(True), Bindable(True), Localizable(True), DefaultValue(""), Category("Data")> _
        Public Property ImagesFolder() As String
        Get
            ' For example, "Images" becomes "Images/", and an empty string becomes "/". Bar image
            ' paths are built by appending directly to this value.
            If _ImagesFolder.EndsWith("/") = True Then
                Return _ImagesFolder
            Else
                Return _ImagesFolder & "/"
            End If

        End Get
        Set(ByVal Value As String)
            _ImagesFolder = Value

        End Set

    End Property

    <NotifyParentProperty(True), Bindable(True), Category("Appearance"), Localizable(True)> _
    Public Property CSSPollClass() As String
        Get
            Dim o As String = CType(Me.ViewState.Item("CSSPollClass"), String)
            If o Is Nothing Then
                Return String.Empty
            Else
                Return o
            End If
        End Get
        Set(ByVal Value As String)
            Me.ViewState("CSSPollClass") = Value
        End Set
    End Property

    <NotifyParentProperty(True), Bindable(True), Category("Appearance"), Localizable(True)> _
     Public Property CSSCaption() As String
        Get
            Dim o As String = CType(Me.ViewState.Item("CSSCaption"), String)
            If o Is Nothing Then
                Return String.Empty
            Else
                Return o
            End If
        End Get
        Set(ByVal Value As String)
            Me.ViewState("CSSCaption") = Value
        End Set
    End Property

    <Bindable(True), Category("Appearance"), DefaultValue("Votes Cast"), Localizable(True)> _
        Public Property VotesCaption() As String
        Get
            ' The DefaultValue attribute only informs the designer. At runtime an unset caption is
            ' empty, so the label reads " 8" for eight votes.
            Dim o As String = CType(Me.ViewState.Item("VotesCaption"), String)
            If o Is Nothing Then
                Return String.Empty
            Else
                Return o
            End If
        End Get
        Set(ByVal Value As String)
            Me.ViewState("VotesCaption") = Value
        End Set
    End Property
    <Bindable(True), Category("Appearance"), DefaultValue("Poll Question"), Localizable(True)> _
    Public Property PollQuestion() As String
        Get
            Dim o As String = CType(Me.ViewState.Item("PollQuestion"), String)
            If o Is Nothing Then
                Return String.Empty
            Else
                Return o
            End If
        End Get
        Set(ByVal Value As String)
            Me.ViewState("PollQuestion") = Value
        End Set
    End Property

    <Bindable(True), Category("Data"), DefaultValue(0), Localizable(True)> _
    Public Property MemberCount() As Integer
        Get
            ' Like the other Integer properties here, this returns 0 when the key was never set.
            Return CType(ViewState("MemberCount"), Integer)

        End Get
        Set(ByVal Value As Integer)
            ViewState("MemberCount") = Value
        End Set
    End Property
    <Bindable(True), Category("Data"), DefaultValue(1), Localizable(True)> _
    Public Property AnswerCount() As Integer
        Get
            Return CType(ViewState("AnswerCount"), Integer)

        End Get
        Set(ByVal Value As Integer)
            ViewState("AnswerCount") = Value
        End Set
    End Property
    <Bindable(True), Category("Data"), DefaultValue(0), Localizable(True)> _
Public Property VoteCount() As Integer
        Get
            Return CType(ViewState("VoteCount"), Integer)

        End Get
        Set(ByVal Value As Integer)
            ViewState("VoteCount") = Value
        End Set
    End Property
    <Bindable(True), Category("Data"), DefaultValue(False), Localizable(True)> _
    Public Property CanVote() As Boolean
        Get
            Dim o As String = CType(Me.ViewState.Item("CanVote"), String)
            If o Is Nothing Then

                Return False
            Else
                Return CType(o, Boolean)

            End If
        End Get
        Set(ByVal Value As Boolean)

            ' The flag is mirrored into hidVote so the value is also present in the posted form.
            ViewState("CanVote") = Value
            hidVote.Value = Value.ToString

        End Set

    End Property
    <Bindable(True), Category("Appearance"), DefaultValue(""), Localizable(True)> _
    Public Property Text() As String
        Get
            Dim o As String = CType(ViewState("Text"), String)
            If o Is Nothing Then
                Return String.Empty
            Else
                Return o
            End If
        End Get
        Set(ByVal Value As String)
            ViewState("Text") = Value
        End Set
    End Property

#End Region

#Region "Methods"

    ''' <summary>
    ''' Each call appends one answer and adds its count to VoteCount. For example, answers with 3
    ''' and 5 votes give a VoteCount of 8.
    ''' </summary>
    Public Sub AddPollAnswer(ByVal PollId As Integer, ByVal AnswerId As Integer, ByVal AnswerText As String, ByVal Answers As Integer)
        ' The total is reset only when the collection is empty, so the first answer starts a fresh
        ' total instead of adding to a value restored from view state.
        If _PollAnswers.Count = 0 Then VoteCount = 0
        _PollAnswers.AddAnswer(PollId, AnswerId, AnswerText, Answers)
        VoteCount += Answers
        ' The whole collection is stored again after every addition, so view state always holds
        ' every answer added so far.
        Me.ViewState.Add("PollAnswers", _PollAnswers)

    End Sub

    ''' <summary>
    ''' Builds exactly one child table, either the voting form or the results.
    ''' </summary>
    Protected Overrides Sub CreateChildControls()

        ' During a client callback the tree is left unbuilt, so no child controls exist in that
        ' request.
        If Me.Page.IsCallback = False Then
            Controls.Clear()


            ' The view follows the CanVote value in view state, so CanVote must be set before
            ' child controls are created.
            If CanVote = True Then
                Controls.Add(PollTable())
            Else
                Controls.Add(ShowResults)
            End If
        End If

    End Sub

    ''' <summary>
    ''' Builds the results view. It has a caption row from MakeQuestionTable with hidVote beside it,
    ''' then one row per answer with the text, a bar scaled to that answer's share of VoteCount, and
    ''' either a percentage or a raw count.
    ''' </summary>
    Private Function ShowResults() As System.Web.UI.WebControls.Table

        Dim _pollTable As New System.Web.UI.WebControls.Table

        If Me.Width.IsEmpty Then
            _pollTable.Width = System.Web.UI.WebControls.Unit.Percentage(100)
        Else
            _pollTable.Width = Me.Width
        End If

        _pollTable.CellPadding = 4
        _pollTable.CellSpacing = 2
        _pollTable.CssClass = CSSPollClass

        Dim tr As New System.Web.UI.WebControls.TableRow
        Dim td As New System.Web.UI.WebControls.TableCell

        Dim nt As New System.Web.UI.WebControls.Table
        nt.CssClass = CSSCaption

        nt.Width = System.Web.UI.WebControls.Unit.Percentage(100)
        nt.CellPadding = 4
        nt.CellSpacing = 2

        Dim ntr As New System.Web.UI.WebControls.TableRow
        Dim ntd As New System.Web.UI.WebControls.TableCell

        td.CssClass = CSSCaption

        ' A failure while building the caption puts the exception message in the cell in place of
        ' the caption.
        Try
            td.Controls.Add(MakeQuestionTable())
        Catch ex As Exception

            td.Controls.Add(New LiteralControl(ex.Message))
        End Try

        tr.Cells.Add(td)
        _pollTable.Rows.Add(tr)

        hidVote.ID = "hidVote"
        td.Controls.Add(hidVote)

        tr.Cells.Add(td)
        _pollTable.Rows.Add(tr)

        tr = New System.Web.UI.WebControls.TableRow
        td = New System.Web.UI.WebControls.TableCell

        nt = New System.Web.UI.WebControls.Table
        nt.Width = System.Web.UI.WebControls.Unit.Percentage(100)
        nt.CellPadding = 2
        nt.CellSpacing = 2

        If Not Me.DesignMode Then
            If Not Me.PollAnswer Is Nothing Then

                ' i chooses the bar image, so answers in order use Bar1.jpg to Bar10.jpg, and the
                ' eleventh answer starts again at Bar1.jpg.
                Dim i As Integer = 1
                Dim pc As PollAnswer
                For Each pc In Me.PollAnswer.GetAnswers()
                    ntr = New System.Web.UI.WebControls.TableRow
                    ntd = New System.Web.UI.WebControls.TableCell
                    ntd.Wrap = False
                    ntd.HorizontalAlign = System.Web.UI.WebControls.HorizontalAlign.Left
                    ntd.Controls.Add(New LiteralControl(System.Web.HttpUtility.HtmlEncode(pc.AnswerText)))
                    ntr.Cells.Add(ntd)

                    ntd = New System.Web.UI.WebControls.TableCell
                    ntd.BorderStyle = System.Web.UI.WebControls.BorderStyle.Inset
                    ntd.BorderWidth = System.Web.UI.WebControls.Unit.Pixel(2)
                    ntd.Width = System.Web.UI.WebControls.Unit.Percentage(100)

                    Dim barTable As New System.Web.UI.WebControls.Table
                    barTable.CellPadding = 0
                    barTable.CellSpacing = 0
                    barTable.Height = System.Web.UI.WebControls.Unit.Pixel(20)

                    ' With no votes the bar is given zero width, which also avoids dividing by
                    ' zero.
                    If VoteCount <> 0 Then

                        If i > 10 Then
                            i = 1
                        End If

                        ' CInt rounds halves to even. For example, 3 of 8 votes is 37.5, giving a
                        ' 38% wide bar, while 1 of 8 is 12.5, giving 12%.
                        barTable.Width = System.Web.UI.WebControls.Unit.Percentage(CInt((pc.AnswerCount / VoteCount) * 100))
                        barTable.BackImageUrl = ImagesFolder & "Bar" & i.ToString & ".jpg"

                    Else
                        barTable.Width = 0

                    End If

                    Dim barRow As New System.Web.UI.WebControls.TableRow
                    Dim barCell As New System.Web.UI.WebControls.TableCell
                    barRow.Height = System.Web.UI.WebControls.Unit.Pixel(20)
                    ' A non-breaking space keeps the cell from collapsing, so the 20-pixel bar
                    ' stays visible.
                    barCell.Controls.Add(New LiteralControl("&nbsp"))

                    barRow.Cells.Add(barCell)

                    barTable.Rows.Add(barRow)

                    ntd.Controls.Add(barTable)

                    ntr.Cells.Add(ntd)

                    ntd = New System.Web.UI.WebControls.TableCell
                    ntd.Wrap = False

                    If ShowPercentage Then
                        ' The "%" format multiplies by 100. For example, 3 of 8 votes shows as
                        ' "37.5 %". Without any votes each answer shows "0.0 %".
                        ntd.Controls.Add(New LiteralControl(String.Format("{0:#0.0 %}", If(VoteCount = 0, 0, pc.AnswerCount / VoteCount))))
                    Else
                        ntd.Controls.Add(New LiteralControl(pc.AnswerCount.ToString))
                    End If

                    ntd.HorizontalAlign = System.Web.UI.WebControls.HorizontalAlign.Right

                    ntr.Cells.Add(ntd)

                    nt.Rows.Add(ntr)

                    i += 1

                Next pc
                td.Controls.Add(nt)
            End If
        End If

        tr.Cells.Add(td)
        _pollTable.Rows.Add(tr)

        Return _pollTable

    End Function

    ''' <summary>
    ''' Builds the caption block. The first row shows VotesCaption followed by VoteCount and, when
    ''' member counts are enabled, a second cell with MemberCount. The second row holds the
    ''' HTML-encoded question, spanning both columns when the member cell exists.
    ''' </summary>
    Private Function MakeQuestionTable() As System.Web.UI.WebControls.Table

        Dim vt As New System.Web.UI.WebControls.Table
        Dim vc As System.Web.UI.WebControls.TableCell
        Dim vr As System.Web.UI.WebControls.TableRow

        Dim cnt As System.Web.UI.WebControls.Label

        Dim blnShowMember As Boolean

        ' If reading ShowMemberCount throws, the member cell is left out instead of failing the
        ' whole caption.
        Try
            blnShowMember = ShowMemberCount
        Catch ex As Exception
            blnShowMember = False
        End Try

        vt.Width = System.Web.UI.WebControls.Unit.Percentage(100)
        vt.CellPadding = 4
        vt.CellSpacing = 2

        vr = New System.Web.UI.WebControls.TableRow
        vc = New System.Web.UI.WebControls.TableCell

        ' When the member cell is present the vote count sits on the left and the members on the
        ' right. Otherwise the single count cell is right-aligned.
        If blnShowMember Then
            vc.HorizontalAlign = System.Web.UI.WebControls.HorizontalAlign.Left
        Else
            vc.HorizontalAlign = System.Web.UI.WebControls.HorizontalAlign.Right
        End If

        vc.VerticalAlign = System.Web.UI.WebControls.VerticalAlign.Middle
        vr.CssClass = CSSCaption

        cnt = New System.Web.UI.WebControls.Label
        cnt.Text = VotesCaption & " " & VoteCount.ToString

        vc.Controls.Add(cnt)
        vr.Cells.Add(vc)

        If blnShowMember Then
            vc = New System.Web.UI.WebControls.TableCell
            vc.HorizontalAlign = System.Web.UI.WebControls.HorizontalAlign.Right
            vc.VerticalAlign = System.Web.UI.WebControls.VerticalAlign.Middle

            cnt = New System.Web.UI.WebControls.Label
            cnt.Text = "Members : " & MemberCount.ToString
            vc.Controls.Add(cnt)
            vr.Cells.Add(vc)
        End If

        vt.Rows.Add(vr)

        vr = New System.Web.UI.WebControls.TableRow
        vr.CssClass = CSSCaption
        vc = New System.Web.UI.WebControls.TableCell

        If blnShowMember Then
            vc.ColumnSpan = 2
        End If

        cnt = New System.Web.UI.WebControls.Label
        cnt.Text = System.Web.HttpUtility.HtmlEncode(PollQuestion)

        vc.Controls.Add(cnt)
        vr.Cells.Add(vc)

        vt.Rows.Add(vr)

        Return vt

    End Function

    ''' <summary>
    ''' Builds the voting form. It has the caption row with hidVote, one radio button row per
    ''' answer, the hidden answer field, and the vote button.
    ''' </summary>
    Private Function PollTable() As System.Web.UI.WebControls.Table

        Dim _pollTable As New System.Web.UI.WebControls.Table

        If Me.Width.IsEmpty Then
            _pollTable.Width = System.Web.UI.WebControls.Unit.Percentage(100)
        Else
            _pollTable.Width = Me.Width
        End If

        _pollTable.CellPadding = 4
        _pollTable.CellSpacing = 2
        _pollTable.CssClass = CSSPollClass

        Dim tr As New System.Web.UI.WebControls.TableRow
        Dim td As New System.Web.UI.WebControls.TableCell

        Dim nt As New System.Web.UI.WebControls.Table

        nt.CssClass = CSSCaption

        nt.Width = System.Web.UI.WebControls.Unit.Percentage(100)
        nt.CellPadding = 4
        nt.CellSpacing = 2

        Dim ntr As New System.Web.UI.WebControls.TableRow
        Dim ntd As New System.Web.UI.WebControls.TableCell

        td.CssClass = CSSCaption

        Try
            td.Controls.Add(MakeQuestionTable())
        Catch ex As Exception

            td.Controls.Add(New LiteralControl(ex.Message))
        End Try

        tr.Cells.Add(td)
        _pollTable.Rows.Add(tr)

        hidVote.ID = "hidVote"
        td.Controls.Add(hidVote)

        tr.Cells.Add(td)
        _pollTable.Rows.Add(tr)

        tr = New System.Web.UI.WebControls.TableRow
        td = New System.Web.UI.WebControls.TableCell
        td.HorizontalAlign = System.Web.UI.WebControls.HorizontalAlign.Left

        hid.ID = "hid"

        Dim ritem As New System.Web.UI.WebControls.RadioButton
        ritem.ID = "PollAnswers"
        ' This script copies the clicked radio's value into the hidden field. Because the control
        ' is a naming container, the field's client id is the control's ClientID followed by
        ' "_hid".
        ritem.Attributes.Add("onclick", Me.ClientID & "_hid.value=this.value")
        ritem.CssClass = Me.CssClass

        ' The form only gains answer rows and the vote button when CanVote is true.
        ' CreateChildControls already calls this method only in that case.
        If CanVote Then
            If Not Me.DesignMode And Not Me.PollAnswer Is Nothing Then
                Dim i As Integer = 1
                Dim pc As PollAnswer
                For Each pc In Me.PollAnswer.GetAnswers()

                    tr = New System.Web.UI.WebControls.TableRow
                    td = New System.Web.UI.WebControls.TableCell

                    ritem = New System.Web.UI.WebControls.RadioButton

                    ' The first answer starts checked and hid starts at its answer id, so a vote
                    ' posted without any click goes to the answer shown checked.
                    If i = 1 Then
                        ritem.Checked = True
                        ' The first answer starts checked and the hidden field starts with its id,
                        ' so a vote posted without any click goes to the answer shown as checked.
                        hid.Value = pc.AnswerId
                    End If

                    ' The answer id becomes the radio's ID, which the radio renders as its value,
                    ' so the onclick script stores the answer id in the hidden field.
                    ritem.ID = pc.AnswerId
                    ritem.Attributes.Add("onclick", Me.ClientID & "_hid.value=this.value")
                    ritem.Text = System.Web.HttpUtility.HtmlEncode(pc.AnswerText)
                    ritem.ValidationGroup = "ANSWER"


                    ' A shared group name makes the radios mutually exclusive in the browser.
                    ritem.GroupName = "ANSWER"
                    td.Controls.Add(ritem)

                    tr.Cells.Add(td)
                    _pollTable.Rows.Add(tr)

                    i = i + 1
                Next pc
                ' The hidden field is added to the cell of the last answer row, and only when
                ' answers exist. Without answers it is not in the tree and posts nothing back.
                td.Controls.Add(hid)
                tr.Cells.Add(td)
                _pollTable.Rows.Add(tr)
            End If
            tr = New System.Web.UI.WebControls.TableRow
            td = New System.Web.UI.WebControls.TableCell

            td.BorderStyle = System.Web.UI.WebControls.BorderStyle.Solid
            td.BorderWidth = System.Web.UI.WebControls.Unit.Pixel(1)
            td.BorderColor = System.Drawing.Color.DarkGray

            btn.ID = "cmdVote"
            btn.ImageUrl = "~/Images/CastVote.jpg"
            btn.ToolTip = "Cast your vote!"
            ' Before posting, the client sets hidVote to 'False'. The server-side Click event
            ' still fires through the image button.
            btn.Attributes.Add("onclick", Me.ClientID & "_hidVote.value='False';")
            btn.CssClass = Me.CssClass
            btn.BorderColor = System.Drawing.Color.Black
            btn.BorderStyle = System.Web.UI.WebControls.BorderStyle.Solid
            btn.BorderWidth = System.Web.UI.WebControls.Unit.Pixel(1)


            td.HorizontalAlign = System.Web.UI.WebControls.HorizontalAlign.Right
            td.Controls.Add(btn)
            tr.Cells.Add(td)
            _pollTable.Rows.Add(tr)
        End If
        Return _pollTable

    End Function
#End Region

#Region "Event Handlers"

    ''' <summary>
    ''' Runs on the postback from the vote button, after the hidden field has loaded its posted
    ''' value. The vote itself is left to CastVote handlers.
    ''' </summary>
    Private Sub btn_Click(ByVal sender As Object, ByVal e As System.Web.UI.ImageClickEventArgs) Handles btn.Click

        RaiseEvent CastVote(Me.PollId, hid.Value, MemberId)

    End Sub

#End Region

End Class

#Region "Data Classes"

''' <summary>
''' A plain serializable record of one answer and its vote count, so it can be kept in view state.
''' </summary>
<Serializable()> _
Public Class PollAnswer
    Public PollId As Integer
    Public AnswerId As Integer
    Public AnswerText As String
    Public AnswerCount As Integer
End Class

''' <summary>
''' A list of answers that keeps insertion order. That order sets which answer starts checked and
''' which bar image each answer uses.
''' </summary>
<Serializable()> _
Public Class PollAnswers
    Inherits System.Collections.CollectionBase

    ''' <summary>
    ''' Each call appends a new entry, and duplicate answer ids are not checked.
    ''' </summary>
    Public Sub AddAnswer(ByVal pId As Integer, ByVal aId As Integer, ByVal aText As String, ByVal aCount As Integer)
        Dim pAnswer As New PollAnswer
        With pAnswer
            .AnswerId = aId
            .AnswerText = aText
            .PollId = pId
            .AnswerCount = aCount
        End With
        Me.List.Add(pAnswer)
    End Sub

    ''' <summary>
    ''' Both views iterate over the result of this method to render the answers.
    ''' </summary>
    Public Function GetAnswers() As PollAnswers

        Return CType(Me.List, PollAnswers)

    End Function

End Class
#End Region
