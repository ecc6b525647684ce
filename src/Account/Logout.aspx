<%@ Page Language="C#" AutoEventWireup="false" Inherits="Assignment4.Logout" %>
