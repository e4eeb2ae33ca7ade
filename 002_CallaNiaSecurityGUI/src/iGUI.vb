' Declares a dual COM interface that lets outside callers open the client or server license
' manager, modeless or modal, for a culture given as an integer, and get license request data. The
' fixed Guid and DispIds keep COM bindings stable.
Imports CallaNia.SecSystem
Imports System.Runtime.InteropServices


#Region "Interface"
<InterfaceType(ComInterfaceType.InterfaceIsDual)> _
<Guid("7B2A8435-5473-4609-B163-5B60FE2F80F3")> _
Public Interface iGUI

    <DispId(1)> _
    Sub OpenClientLicenseManager(ByVal Culture As Integer)
    <DispId(2)> _
    Sub OpenServerLicenseManager(ByVal Culture As Integer)
    <DispId(3)> _
    Sub OpenClientLicenseManagerModal(ByVal Culture As Integer)
    <DispId(4)> _
    Sub OpenServerLicenseManagerModal(ByVal Culture As Integer)
    <DispId(5)> _
    Function GetLicenseRequestData(ByVal Culture As Integer, ByRef olicenseRequest As SecClasses.CDrarimexSecLicenseRequest, ByVal OleBuildDate As Double) As Boolean

End Interface
#End Region
