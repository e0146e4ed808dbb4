' Declares an empty public class that defines no fields, methods, or behavior of its own.
Imports Emgu.CV
Imports Emgu.CV.Aruco

Imports Emgu.CV.CvEnum
Imports Emgu.CV.Stitching
Imports netDxf

Imports System.Xml.Schema


Public Class Class_CadCommands

End Class
