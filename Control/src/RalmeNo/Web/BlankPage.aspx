<%@ Page Language="C#" AutoEventWireup="true" Inherits="RalmeNo.Web.BlankPage" %>

<!DOCTYPE html>
<html>
<head runat="server">
    <title>BlankPage</title>
</head>
<body>
    <form id="form1" runat="server">
        <div>
        </div>
    </form>
</body>
</html>
