Option Strict Off
Option Explicit On


Imports System
Imports System.Drawing.Bitmap
Imports System.Drawing.Color

Imports System.Math

Imports System.Windows.Forms


Imports indicCal.ConvFun
Imports indicCal.DrawFunctions
Imports indicCal.VBFunctions
Imports TCPCliUtility
Imports System.Drawing.Text

Partial Public Class sDIndicForm
    Inherits System.Windows.Forms.Form

End Class
