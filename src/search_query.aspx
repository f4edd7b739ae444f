<%@ Page Inherits="pelroren_form_search_query" AutoEventWireup="false" %>
