' Holds compile-time constants for the grid assembly: its resource base name, assembly identity,
' the full names of design-time assemblies it refers to, and the assembly name prefixes it
' accepts.
Imports System.Reflection


Friend Class AssemblyRef
    Public Sub New()
    End Sub

#Region "String Resources"

    Public Const BaseResourceName As String = "Infragistics.Win.UltraWinGrid.strings"

#End Region

#Region "AssemblyVersion"

    Friend Const AssemblyName As String = "Pelvalio.Win.UltraWinGrid.v8.3"
    Friend Const AssemblyProduct As String = "Pelvalio.Win.UltraWinGrid"
    Friend Const AssemblyDescriptionBase As String = "Infragistics UltraGrid control class library"
    Friend Const Configuration As String = "Release"

#End Region

#Region "Product Title Suffix"

    Friend Const ProductTitleSuffix As String = ""

#End Region

#Region "AllowedPrefixes"

    ''' <summary>
    ''' The private constant it uses is declared further down; constants are resolved at compile
    ''' time, so their order in the class does not matter.
    ''' </summary>
    Friend Shared ReadOnly AllowedAssemblyPrefixes As String() = {"Infragistics", AssemblyPrefix}

#End Region

#Region "Private Constants"

    Private Const AssemblyPrefix As String = "Pelvalio"

#End Region

#Region "Required Assemblies"

    ''' <summary>
    ''' These are full strong names, so a load by this string asks for that exact version, culture
    ''' and public key token.
    ''' </summary>
    Public Const Design As String = "Pelvalio.Win.v8.3.Design, Version=8.3.20083.1009, Culture=neutral, PublicKeyToken=7dd5c3163f2cd0cb"
    Public Const FormulaBuilderDesign As String = "Pelvalio.Win.UltraWinCalcManager.v8.3.FormulaBuilder, Version=8.3.20083.1009, Culture=neutral, PublicKeyToken=7dd5c3163f2cd0cb"

    ''' <summary>
    ''' Renaming AssemblyName changes this value too.
    ''' </summary>
    Friend Const BinderAssemblyName As String = AssemblyName

#End Region

End Class
