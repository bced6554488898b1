'------------------------------------------------------------------------------
' Client of the web reference "WebRegister": the vendor's registration service
' (http://www.vendor.example/WebRegister/Reg.asmx). Its URL is the application setting
' BelneVik_WebRegister_Reg.
'------------------------------------------------------------------------------

Option Strict Off
Option Explicit On

Namespace WebRegister

    <System.Diagnostics.DebuggerStepThroughAttribute(),  _
     System.ComponentModel.DesignerCategoryAttribute("code"),  _
     System.Web.Services.WebServiceBindingAttribute(Name:="RegSoap", [Namespace]:="http://www.vendor.example/WebRegister/")>  _
    Partial Public Class Reg
        Inherits System.Web.Services.Protocols.SoapHttpClientProtocol

        Public Sub New()
            MyBase.New
            ' The address is read from the application setting when the object is built, so each
            ' new Reg uses the value current at that moment; setting Url afterwards redirects only
            ' that instance.
            Me.Url = Global.BelneVik.My.MySettings.Default.BelneVik_WebRegister_Reg
        End Sub

        <System.Web.Services.Protocols.SoapDocumentMethodAttribute("http://www.vendor.example/WebRegister/GetApps", RequestNamespace:="http://www.vendor.example/WebRegister/", ResponseNamespace:="http://www.vendor.example/WebRegister/", Use:=System.Web.Services.Description.SoapBindingUse.Literal, ParameterStyle:=System.Web.Services.Protocols.SoapParameterStyle.Wrapped)>  _
        Public Function GetApps(ByVal customerName As String) As ApplicationInfo()
            ' Invoke wraps customerName in a literal, wrapped SOAP request, posts it to Url under
            ' the GetApps action and returns the deserialized response parts. Part 0 is the result
            ' array. Transport errors and SOAP faults come back as exceptions, not as an empty
            ' result.
            Dim results() As Object = Me.Invoke("GetApps", New Object() {customerName})
            Return CType(results(0),ApplicationInfo())
        End Function
    End Class

    <System.SerializableAttribute(),  _
     System.Diagnostics.DebuggerStepThroughAttribute(),  _
     System.ComponentModel.DesignerCategoryAttribute("code"),  _
     System.Xml.Serialization.XmlTypeAttribute([Namespace]:="http://www.vendor.example/WebRegister/")>  _
    Partial Public Class ApplicationInfo

        Public Property AppName() As String
        Public Property AppID() As String
        Public Property AppVersion() As String
        Public Property LicenseCount() As Integer
        Public Property www() As String
        ' ";"-Liste der Ordner der App auf dem Updateserver
        Public Property AppFolders() As String
    End Class
End Namespace
