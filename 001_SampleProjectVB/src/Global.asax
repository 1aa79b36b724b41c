<%@ Application Inherits="SampleProjectVB.SampleProjectVB.Global" %>
