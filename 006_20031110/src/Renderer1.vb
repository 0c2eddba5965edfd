' Subclasses the SandBar Office 2003 renderer without adding any behaviour.
Option Explicit On 

Imports System.Windows.Forms

Public Class Renderer1
       Inherits TD.SandBar.Office2003Renderer

       Public Sub New()


       End Sub

   End Class
