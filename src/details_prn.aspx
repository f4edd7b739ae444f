<%@ Page Inherits="pelroren_form_details_prn" AutoEventWireup="false" %>
