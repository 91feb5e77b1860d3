<%@ Page Language="VB" AutoEventWireup="false" CodeBehind="AppointmentList.vb" Inherits="OP_AppointmentList" %>
<% Show("Arrived", "assignRoom") %>
