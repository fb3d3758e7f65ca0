Option Strict Off
Option Explicit On
Imports System.Windows.Forms
Partial Public Class frmMetilMain
    Inherits System.Windows.Forms.Form
End Class
