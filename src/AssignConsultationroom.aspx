<%@ Page Language="VB" AutoEventWireup="false" CodeBehind="AssignConsultationroom.aspx.vb" Inherits="OP_AssignConsultationroom" EnableSessionState="True"  %>

<!DOCTYPE html PUBLIC "-//W3C//DTD XHTML 1.0 Transitional//EN" "http://www.w3.org/TR/xhtml1/DTD/xhtml1-transitional.dtd">

<html xmlns="http://www.w3.org/1999/xhtml">
<head runat="server">
    <title></title>
    <link href="../CSS/EMRPatientRecord.css" rel="stylesheet" type="text/css" />
    <link rel="stylesheet" href="../css/Loginstyle.css"/>
    <script src="../jqueryui/js/jquery-1.9.0.js" type="text/javascript"></script>  
    <link href="../jqueryui/css/cupertino/jquery-ui-1.10.0.custom.css" rel="stylesheet" type="text/css" />
<link href="../CSS/jquery-DT-pagination.css" rel="stylesheet" type="text/css" />
<link href="../CSS/EMRStyle.css" rel="stylesheet" type="text/css" />
    <script type="text/javascript">
        var appointmentQuery = "";
        $(document).ready(function () {
            $("#RoomdescHidden").val('<%=HttpUtility.JavaScriptStringEncode(Request("roomdesc"))%>');
            $("#roomcodehidden").val('<%=HttpUtility.JavaScriptStringEncode(Request("roomcode"))%>');
            appointmentQuery = "?HOCODE=" + '<%=Session("HoCode")%>' + '&OPDCODE=' + '<%=Session("OPDCode")%>' + '&VSCSTATUS=' + '&DATE=' + '<%=HttpUtility.JavaScriptStringEncode(Request("date").Replace(" ", "%20"))%>';

            $(document).on('click', '#imgClose', function () {
                $("#DialogConsult").hide(); $(".UIBlocker").hide();
            })


            $("#arrivedbtn").click(function () {
                Arrive();

            })

            $("#consultedbtn").click(function () {
                Consult();

            })



        });
        function Arrive() {
            $(this).closest('li').addClass('active').siblings().removeClass('active');
            $("#Title").text("Arrived Appointment [" + $("#roomcodehidden").val() + "-" + $("#RoomdescHidden").val() + "]");
            $("#rframe").attr('src', "ArrivedAppointment.aspx" + appointmentQuery);
        }
        function Consult() {
            $(this).closest('li').addClass('active').siblings().removeClass('active');
            $("#Title").text("Consulted Appointment [" + $("#roomcodehidden").val() + "-" + $("#RoomdescHidden").val() + "]");
            $("#rframe").attr('src', "ConsultedAppointment.aspx" + appointmentQuery);

        }
    </script>
  
</head>
<body>
    <form id="form1" runat="server">


     <asp:ScriptManager ID="Scriptmanager1"  runat="server" ></asp:ScriptManager>
          <div class="TitleDisplay" id="Title">
     Assign Consultation Room
    </div>
    <div>

        
 <div id="divAppSelector" runat="server">
        <li id="arrivedbtn" runat="server" style="margin-top: 14px;
    background-color: rgb(0, 0, 0);
    color: rgb(255, 255, 255);
    MARGIN-LEFT: -16PX;"><a href='#tab1' style="    MARGIN-LEFT: -23PX;
    MARGIN-TOP: 11PX">Arrived</a></li>
        <li id="consultedbtn" runat="server" style="margin-left: -2px"><a href='#tab2'>Consulted</a></li>
        <input type="hidden" id="RoomdescHidden" />
        <input type="hidden" id="roomcodehidden" />
        <iframe id="rframe" style="width: 100%; height: 500px; border: none;"></iframe>
 </div>
    </form>
</body>
</html>
