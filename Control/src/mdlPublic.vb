' Loads a named image from the Control.Resource resources embedded in the supplied assembly.
Option Strict Off
Option Explicit On
Imports VB = Microsoft.VisualBasic
Imports System.Data.OleDb
Imports System.Resources
Namespace Control
Module mdlPublic

    Public Function getImage(ByVal ID As String, ByVal myAccembly As System.Reflection.Assembly) As System.Drawing.Image
        Dim res As New ResourceManager("Control.Resource", myAccembly)
        ' DirectCast throws if the named resource is not an Image.
        getImage = DirectCast(res.GetObject(ID), System.Drawing.Image)
    End Function

End Module
End Namespace
