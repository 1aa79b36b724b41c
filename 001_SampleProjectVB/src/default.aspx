<%@ Page AutoEventWireup="false" Inherits="SampleProjectVB._default" %>
