Option Explicit On
Imports VectorsALG3D
Imports VectorsALG3D.VectorsALG3D
Imports System.Xml.XPath
Imports ToolsCS
Imports CurveFile
Imports PointsAcq
Imports DirectPlanning.Tools
Imports DirectPlanning.Tools.StringTools
Imports PCS
Imports msr.lib.planTools
Imports DPModels
Imports TocEnum
Imports ModelFieldsPackage.TheProbesPackage
Imports DPSettings
Imports ModelFieldsPackage.TheProbesPackage.Probe
Imports ObvaLio
Imports System.IO.FileStream
Imports System.Math
Imports DirectPlanning.ASField

Namespace ObvaLio
''' <summary>
''' Declares no members; Visual Basic supplies an implicit public parameterless constructor, so New
''' AsInfo() needs no arguments.
''' </summary>
Public Class AsInfo
End Class
End Namespace
