' Declares an empty ObvaLio class whose instances hold no state or behavior.
Option Explicit On
Imports System.Xml.XPath
Imports ObvaLio
Imports System.IO.FileStream
Imports System.Math

Namespace ObvaLio
Public Class AsInfo
End Class
End Namespace
