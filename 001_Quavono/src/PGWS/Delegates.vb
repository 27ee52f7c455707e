Option Strict Off
Option Explicit On

Imports System

Namespace PGWS
    
    '''<remarks/>
    <System.CodeDom.Compiler.GeneratedCodeAttribute("System.Web.Services", "4.8.9037.0")>  _
    Public Delegate Sub PgQueryToSheetCompletedEventHandler(ByVal sender As Object, ByVal e As PgQueryToSheetCompletedEventArgs)
    
    '''<remarks/>
    <System.CodeDom.Compiler.GeneratedCodeAttribute("System.Web.Services", "4.8.9037.0")>  _
    Public Delegate Sub PgQueryToDSetCompletedEventHandler(ByVal sender As Object, ByVal e As PgQueryToDSetCompletedEventArgs)
    
    '''<remarks/>
    <System.CodeDom.Compiler.GeneratedCodeAttribute("System.Web.Services", "4.8.9037.0")>  _
    Public Delegate Sub PgScalarQueryCompletedEventHandler(ByVal sender As Object, ByVal e As PgScalarQueryCompletedEventArgs)
    
    '''<remarks/>
    <System.CodeDom.Compiler.GeneratedCodeAttribute("System.Web.Services", "4.8.9037.0")>  _
    Public Delegate Sub PgMultipleNonQueryCompletedEventHandler(ByVal sender As Object, ByVal e As PgMultipleNonQueryCompletedEventArgs)
    
    '''<remarks/>
    <System.CodeDom.Compiler.GeneratedCodeAttribute("System.Web.Services", "4.8.9037.0")>  _
    Public Delegate Sub InsertByCopyCompletedEventHandler(ByVal sender As Object, ByVal e As InsertByCopyCompletedEventArgs)
    
    '''<remarks/>
    <System.CodeDom.Compiler.GeneratedCodeAttribute("System.Web.Services", "4.8.9037.0")>  _
    Public Delegate Sub CopyToStringCompletedEventHandler(ByVal sender As Object, ByVal e As CopyToStringCompletedEventArgs)
    
    '''<remarks/>
    <System.CodeDom.Compiler.GeneratedCodeAttribute("System.Web.Services", "4.8.9037.0")>  _
    Public Delegate Sub UploadLocalFileCompletedEventHandler(ByVal sender As Object, ByVal e As UploadLocalFileCompletedEventArgs)
    
    '''<remarks/>
    <System.CodeDom.Compiler.GeneratedCodeAttribute("System.Web.Services", "4.8.9037.0")>  _
    Public Delegate Sub DownloadRemoteFileCompletedEventHandler(ByVal sender As Object, ByVal e As DownloadRemoteFileCompletedEventArgs)
    
    '''<remarks/>
    <System.CodeDom.Compiler.GeneratedCodeAttribute("System.Web.Services", "4.8.9037.0")>  _
    Public Delegate Sub TestCompletedEventHandler(ByVal sender As Object, ByVal e As TestCompletedEventArgs)
    
    '''<remarks/>
    <System.CodeDom.Compiler.GeneratedCodeAttribute("System.Web.Services", "4.8.9037.0")>  _
    Public Delegate Sub DeleteRemoteFileCompletedEventHandler(ByVal sender As Object, ByVal e As DeleteRemoteFileCompletedEventArgs)
End Namespace
