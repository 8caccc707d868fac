' Client proxy for a SOAP web service with one operation, upLoad, which sends a teacher name and a
' content string and gets back an Integer. The synchronous call and the Begin/End pair both go
' through the SoapHttpClientProtocol base class, which sends the two arguments as a wrapped
' document/literal request to the Url set in the constructor.
Option Strict Off
Option Explicit On

Imports System
Imports System.ComponentModel
Imports System.Diagnostics
Imports System.Web.Services
Imports System.Web.Services.Protocols
Imports System.Xml.Serialization

Namespace tw.edu.jaltetor.cylerel

    <System.Web.Services.WebServiceBindingAttribute(Name:="upRecSoap", [Namespace]:="http://tempuri.org/mala/upRec"), _
     System.ComponentModel.DesignerCategoryAttribute("code"), _
     System.Diagnostics.DebuggerStepThroughAttribute()> _
    Public Class upRec
        Inherits System.Web.Services.Protocols.SoapHttpClientProtocol

        Public Sub New()
            MyBase.New
            ' Each new instance targets this endpoint unless Url is changed afterwards.
            Me.Url = "http://school.example/mala/uprec.asmx"
        End Sub

        <System.Web.Services.Protocols.SoapDocumentMethodAttribute("http://tempuri.org/mala/upRec/upLoad", RequestNamespace:="http://tempuri.org/mala/upRec", ResponseNamespace:="http://tempuri.org/mala/upRec", Use:=System.Web.Services.Description.SoapBindingUse.Literal, ParameterStyle:=System.Web.Services.Protocols.SoapParameterStyle.Wrapped)> _
        Public Function upLoad(ByVal teacher As String, ByVal content As String) As Integer
            Dim results() As Object = Me.Invoke("upLoad", New Object() {teacher, content})
            ' The first element of the reply is the return value, converted to Integer.
            Return CType(results(0), Integer)
        End Function

        Public Function BeginupLoad(ByVal teacher As String, ByVal content As String, ByVal callback As System.AsyncCallback, ByVal asyncState As Object) As System.IAsyncResult
            Return Me.BeginInvoke("upLoad", New Object() {teacher, content}, callback, asyncState)
        End Function

        ''' <summary>
        ''' Completes a call started by BeginupLoad and returns the same Integer that upLoad would.
        ''' </summary>
        Public Function EndupLoad(ByVal asyncResult As System.IAsyncResult) As Integer
            Dim results() As Object = Me.EndInvoke(asyncResult)
            Return CType(results(0), Integer)
        End Function
    End Class

End Namespace
