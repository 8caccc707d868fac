' Client proxy for a SOAP web service with two operations: sending a text block for a teacher, and
' sending a named file's bytes. Each operation can be called synchronously, or started with Begin…
' and finished with the matching End…. Both forms pass the arguments positionally to the base
' protocol class. Each result comes back as an object array whose first element is converted to
' Integer.
Imports System.ComponentModel
Imports System.Web.Services
Imports System.Web.Services.Protocols
Imports System.Xml.Serialization

Namespace tw.edu.jaltetor.cylerel
    
    ''' <summary>
    ''' Names the SOAP binding and XML namespace. The per-method attributes below must use the same
    ''' namespace for requests and responses.
    ''' </summary>
    <System.Web.Services.WebServiceBindingAttribute(Name:="upRecSoap", [Namespace]:="http://tempuri.org/mala/upRec"),  _
     System.ComponentModel.DesignerCategoryAttribute("code"),  _
     System.Diagnostics.DebuggerStepThroughAttribute()>  _
    Public Class upRec
        Inherits System.Web.Services.Protocols.SoapHttpClientProtocol
        
        Public Sub New()
            MyBase.New
            ' The default endpoint for every call. It can be changed on an instance before a call
            ' is made.
            Me.Url = "http://www.school.example/mala/uprec.asmx"
        End Sub
        
        <System.Web.Services.Protocols.SoapDocumentMethodAttribute("http://tempuri.org/mala/upRec/upLoad", RequestNamespace:="http://tempuri.org/mala/upRec", ResponseNamespace:="http://tempuri.org/mala/upRec", Use:=System.Web.Services.Description.SoapBindingUse.Literal, ParameterStyle:=System.Web.Services.Protocols.SoapParameterStyle.Wrapped)>  _
        Public Function upLoad(ByVal teacher As String, ByVal content As String) As Integer
            ' The name passed to Invoke must match a method carrying SoapDocumentMethodAttribute.
            ' The array order must follow that method's parameters, because wrapped literal style
            ' sends them as child elements in this order.
            Dim results() As Object = Me.Invoke("upLoad", New Object() {teacher, content})
            ' Element 0 of the results holds the operation's return value.
            Return CType(results(0),Integer)
        End Function
        
        Public Function BeginupLoad(ByVal teacher As String, ByVal content As String, ByVal callback As System.AsyncCallback, ByVal asyncState As Object) As System.IAsyncResult
            ' Returns at once. The callback runs when the response arrives, and EndupLoad then
            ' yields the result.
            Return Me.BeginInvoke("upLoad", New Object() {teacher, content}, callback, asyncState)
        End Function
        
        Public Function EndupLoad(ByVal asyncResult As System.IAsyncResult) As Integer
            Dim results() As Object = Me.EndInvoke(asyncResult)
            Return CType(results(0),Integer)
        End Function
        
        <System.Web.Services.Protocols.SoapDocumentMethodAttribute("http://tempuri.org/mala/upRec/upFile", RequestNamespace:="http://tempuri.org/mala/upRec", ResponseNamespace:="http://tempuri.org/mala/upRec", Use:=System.Web.Services.Description.SoapBindingUse.Literal, ParameterStyle:=System.Web.Services.Protocols.SoapParameterStyle.Wrapped)>  _
        Public Function upFile(<System.Xml.Serialization.XmlElementAttribute(DataType:="base64Binary")> ByVal ufile() As Byte, ByVal fname As String) As Integer
            Dim results() As Object = Me.Invoke("upFile", New Object() {ufile, fname})
            Return CType(results(0),Integer)
        End Function
        
        Public Function BeginupFile(ByVal ufile() As Byte, ByVal fname As String, ByVal callback As System.AsyncCallback, ByVal asyncState As Object) As System.IAsyncResult
            Return Me.BeginInvoke("upFile", New Object() {ufile, fname}, callback, asyncState)
        End Function
        
        Public Function EndupFile(ByVal asyncResult As System.IAsyncResult) As Integer
            ' EndInvoke waits for the call to complete and raises any error the call produced, so
            ' failures surface here rather than in BeginupFile.
            Dim results() As Object = Me.EndInvoke(asyncResult)
            Return CType(results(0),Integer)
        End Function
    End Class
    
End Namespace
