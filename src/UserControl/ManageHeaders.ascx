<%@ Control Language="vb" %>
