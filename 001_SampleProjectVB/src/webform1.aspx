<%@ Page AutoEventWireup="false" Inherits="SampleProjectCSharp.WebForm1" %>
