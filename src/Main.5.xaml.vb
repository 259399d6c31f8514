Imports System.Windows.Markup

Imports System.Windows
Imports System.Windows.Media.Animation

Partial Public Class Main
    Inherits System.Windows.Window


#Region " Components "


#End Region


End Class
