' Stand-in for the school's upRec ASMX web service, which can't be had: it serves upLoad and upFile
' at /mala/uprec.asmx on 127.0.0.1:8080 and stores what it receives in the folder "uploads" under
' the folder it is started in.
Imports System.IO
Imports System.ServiceModel
Imports Microsoft.AspNetCore.Builder
Imports Microsoft.Extensions.DependencyInjection
Imports SoapCore

<ServiceContract(Namespace:="http://tempuri.org/mala/upRec")>
Public Class UpRecService
    Shared ReadOnly Uploads As String = Directory.CreateDirectory("uploads").FullName

    ' Stores the content as the teacher's uploaded record.
    <OperationContract(Action:="http://tempuri.org/mala/upRec/upLoad")>
    Public Function upLoad(teacher As String, content As String) As Integer
        File.WriteAllText(Path.Combine(Uploads, teacher & ".txt"), content)
        Return 0
    End Function

    ' Stores the bytes under the file name.
    <OperationContract(Action:="http://tempuri.org/mala/upRec/upFile")>
    Public Function upFile(ufile As Byte(), fname As String) As Integer
        File.WriteAllBytes(Path.Combine(Uploads, fname), ufile)
        Return 0
    End Function
End Class

Module Program
    Sub Main(args As String())
        Dim builder = WebApplication.CreateBuilder(args)
        builder.Services.AddSoapCore()
        builder.Services.AddSingleton(Of UpRecService)()
        Dim app = builder.Build()
        CType(app, IApplicationBuilder).UseSoapEndpoint(Of UpRecService)("/mala/uprec.asmx", New SoapEncoderOptions(), SoapSerializer.XmlSerializer)
        app.Run("http://127.0.0.1:8080")
    End Sub
End Module
