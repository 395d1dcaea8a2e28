Option Strict Off
Option Explicit On

Imports System
Imports System.Web.Services
Imports System.Web.Services.Protocols
Imports System.Xml.Serialization

Namespace RecepcaoEvento4.nfce.homologacao.sp
    
    <System.CodeDom.Compiler.GeneratedCodeAttribute("System.Web.Services", "4.8.9032.0")>  _
    Public Delegate Sub nfeRecepcaoEventoNFCompletedEventHandler(ByVal sender As Object, ByVal e As nfeRecepcaoEventoNFCompletedEventArgs)
    
End Namespace

Namespace RecepcaoEvento4.nfce.producao.sp
    
    <System.CodeDom.Compiler.GeneratedCodeAttribute("System.Web.Services", "4.8.9032.0")>  _
    Public Delegate Sub nfeRecepcaoEventoNFCompletedEventHandler(ByVal sender As Object, ByVal e As nfeRecepcaoEventoNFCompletedEventArgs)
    
End Namespace

Namespace RecepcaoEvento4.nfe.homologacao.sp
    
    <System.CodeDom.Compiler.GeneratedCodeAttribute("System.Web.Services", "4.8.9032.0")>  _
    Public Delegate Sub nfeRecepcaoEventoCompletedEventHandler(ByVal sender As Object, ByVal e As nfeRecepcaoEventoCompletedEventArgs)
    
End Namespace

Namespace RecepcaoEvento4.nfe.producao.sp
    
    <System.CodeDom.Compiler.GeneratedCodeAttribute("System.Web.Services", "4.8.9032.0")>  _
    Public Delegate Sub nfeRecepcaoEventoCompletedEventHandler(ByVal sender As Object, ByVal e As nfeRecepcaoEventoCompletedEventArgs)
    
End Namespace
