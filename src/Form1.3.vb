Option Explicit On
Imports System
Imports System.IO.Ports
Imports System.Management
Partial Public Class Form1
    Inherits System.Windows.Forms.Form

End Class
