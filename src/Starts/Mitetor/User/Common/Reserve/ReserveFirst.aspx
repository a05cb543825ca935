<%@ Page language="c#" Codebehind="ReserveFirst.aspx.cs" AutoEventWireup="false" Inherits="Starts.Mitetor.User.Common.Reserve.ReserveFirst" %>
<html>
<head><meta http-equiv="Content-Type" content="text/html; charset=utf-8"><title>宿泊者情報の入力</title></head>
<body>
<form id="Form1" method="post" runat="server">
<p><asp:Label id="lblFacilityName" runat="server" /> <asp:Label id="lblPlanName" runat="server" /></p>
<p><asp:Label id="lblError" runat="server" ForeColor="Red" /></p>
<p>氏名（必須）：<asp:TextBox id="tbLastName" runat="server" /> <asp:TextBox id="tbFirstName" runat="server" /></p>
<p>フリガナ：<asp:TextBox id="tbLastNamePron" runat="server" /> <asp:TextBox id="tbFirstNamePron" runat="server" /></p>
<p>電話番号（必須）：<asp:TextBox id="tbTel1" runat="server" />-<asp:TextBox id="tbTel2" runat="server" />-<asp:TextBox id="tbTel3" runat="server" /></p>
<p>郵便番号：<asp:TextBox id="tbZip1" runat="server" />-<asp:TextBox id="tbZip2" runat="server" /></p>
<p>住所：<asp:TextBox id="tbAddress1" runat="server" /><asp:TextBox id="tbAddress2" runat="server" /><asp:TextBox id="tbAddress3" runat="server" /><asp:TextBox id="tbAddress4" runat="server" /></p>
<p>年齢：<asp:TextBox id="tbAge" runat="server" /> 性別：<asp:RadioButtonList id="rblSex" runat="server" RepeatLayout="Flow" RepeatDirection="Horizontal"><asp:ListItem Value="1">男性</asp:ListItem><asp:ListItem Value="2">女性</asp:ListItem></asp:RadioButtonList></p>
<p>職業：<asp:DropDownList id="ddJob" runat="server" DataTextField="S_JOB_NAME" DataValueField="S_JOB_ID" /></p>
<p>メールアドレス（必須）：<asp:TextBox id="tbEmail" runat="server" /></p>
<p><asp:CheckBox id="cbDmMail" runat="server" Text="メールでのご案内を希望" /> <asp:CheckBox id="cbDmPostal" runat="server" Text="郵送でのご案内を希望" /></p>
<p>チェックイン時刻：<asp:DropDownList id="ddCheckinTime" runat="server" /></p>
<p>交通手段（必須）：<asp:RadioButtonList id="rblTraffic" runat="server" RepeatLayout="Flow" RepeatDirection="Horizontal"><asp:ListItem Value="T">電車</asp:ListItem><asp:ListItem Value="C">車</asp:ListItem><asp:ListItem Value="O">その他</asp:ListItem></asp:RadioButtonList></p>
<asp:Repeater id="rpQuestion" runat="server"><ItemTemplate>
<p><asp:Label id="hdnQuestionId" runat="server" Visible="false" Text='<%# DataBinder.Eval(Container.DataItem, "N_QUESTION_ID") %>' /><asp:Label id="lblQuestion" runat="server" Text='<%# DataBinder.Eval(Container.DataItem, "S_QUESTION_NAME") %>' />：<asp:TextBox id="tbAnswer" runat="server" /></p>
</ItemTemplate></asp:Repeater>
<asp:Label id="hdnFormReserve" runat="server" Visible="false" />
<asp:Button id="btNext" runat="server" Text="次へ" />
</form>
</body>
</html>
