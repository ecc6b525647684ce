<%@ WebService Language="C#" Class="Assignment4.WebServiceInteractive" %>
