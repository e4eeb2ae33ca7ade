Imports CallaNia.SecSystem.SecClasses

''' <summary>
''' A host of the licence manager: it creates the GUI class by its ProgId, as a COM client does,
''' and opens the client or server licence manager, or asks for a licence request.
''' Usage: client | server | request &lt;oemId&gt; &lt;productType&gt;
''' </summary>
Module Program

    Function Main(ByVal args() As String) As Integer
        Dim Culture As Integer = Globalization.CultureInfo.CurrentUICulture.LCID
        Dim sCommand As String = ""
        If args.Length > 0 Then sCommand = args(0).ToLowerInvariant()

        If sCommand = "client" Then
            Dim oGUI As Object = CreateObject("CallaNia.SecurityGUI.GUI")
            oGUI.OpenClientLicenseManagerModal(Culture)
        ElseIf sCommand = "server" Then
            Dim oGUI As Object = CreateObject("CallaNia.SecurityGUI.GUI")
            oGUI.OpenServerLicenseManagerModal(Culture)
        ElseIf sCommand = "request" AndAlso args.Length = 3 Then
            Dim oGUI As Object = CreateObject("CallaNia.SecurityGUI.GUI")
            Dim oRequest As New CDrarimexSecLicenseRequest
            oRequest.OemId = CInt(args(1))
            oRequest.ProductType = CInt(args(2))
            Dim bResult As Boolean = CBool(oGUI.GetLicenseRequestData(Culture, oRequest, Date.Now.ToOADate()))
            Console.WriteLine("Result: " & bResult.ToString())
            Console.WriteLine("ActivationId: " & oRequest.ActivationId.ToString())
            Console.WriteLine("OemId: " & oRequest.OemId.ToString() & ", ProductType: " & oRequest.ProductType.ToString())
            Console.WriteLine("Address: " & oRequest.Address & ", Port: " & oRequest.Port.ToString())
        Else
            Console.Error.WriteLine("Usage: CallaNia.SecurityGUI.Example.exe client | server | request <oemId> <productType>")
            Return 1
        End If
        Return 0
    End Function

End Module
