Option Explicit On
Option Strict On

Imports System.Net.Sockets

Imports MBoxDLL
Imports IndicCalDLL
Imports CoinzDLL
Imports GraphDLL
Imports SpecialDisplayDLL
Imports ExternalAccountsDLL
Imports ActionTableDLL
Imports EquityDLL
Imports EquityDisplayDLL
Imports TCPCliDLL
Imports Microsoft.VisualBasic.ApplicationServices

Partial Public Class sDIndicForm
    Inherits System.Windows.Forms.Form

#Region " Windows Form Designer generated code "

#End Region

End Class
