<%@ Page Language="C#" AutoEventWireup="false" Inherits="RalreNia.Web.UI.Example.DefaultPage" %>
<%@ Register TagPrefix="rn" Namespace="RalreNia.Web.UI" Assembly="RalreNiaWebUI" %>
<!DOCTYPE html>
<html>
<head><title>Poll</title></head>
<body>
  <form id="form1" runat="server">
    <rn:PollControl ID="Poll" runat="server" Width="400px" PollQuestion="Which colour do you like best: red, green or black & white?"
      VotesCaption="Votes cast:" ShowPercentage="true" ShowMemberCount="true" MemberCount="42" ImagesFolder="Images" />
  </form>
</body>
</html>
