Imports System.Runtime.InteropServices

''' <summary>
''' Structures use sequential layout by default, so field order is the marshaled layout and
''' reordering fields changes it.
''' </summary>
Public Module Structures
    Public Structure TChapa
        <MarshalAs(UnmanagedType.R8)> Public Longitud As Double
        <MarshalAs(UnmanagedType.R8)> Public Ancho As Double
    End Structure

    Public Structure TConfig
        ''' <summary>
        ''' UnmanagedType.Bool marshals as a 4-byte Win32 BOOL, not one byte.
        ''' </summary>
        <MarshalAs(UnmanagedType.Bool)> Public Orden As Boolean
        <MarshalAs(UnmanagedType.I4)> Public Angulo As Int32
        <MarshalAs(UnmanagedType.R8)> Public DespX, DespY As Double
        <MarshalAs(UnmanagedType.Bool)> Public Sim As Boolean
        <MarshalAs(UnmanagedType.I4)> Public Niteraciones As Integer
    End Structure
    Public Structure TParametro
        ''' <summary>
        ''' BStr strings are marshaled as COM BSTRs.
        ''' </summary>
        <MarshalAs(UnmanagedType.BStr)> Public exterior As String 'String con la polilinea de la chapa principal
        <MarshalAs(UnmanagedType.BStr)> Public Hazexterior As String 'String con el haz que corresponde a la polilinea exterior
        <MarshalAs(UnmanagedType.BStr)> Public RealExterior As String 'String con la polilínea a representar
        <MarshalAs(UnmanagedType.I4)> Public Ninteriores As Integer 'Número de chapas secundarias
        <MarshalAs(UnmanagedType.BStr)> Public interior As String 'String con las polilíneas  de las chapas secundarias
        <MarshalAs(UnmanagedType.BStr)> Public Hazinterior As String 'String con los haces que corresponden a las polilíneas secundarias

        ''' <summary>
        ''' Unlike NumCortesexterior, this is a string.
        ''' </summary>
        <MarshalAs(UnmanagedType.BStr)> Public NumCortesinterior As String 'Número de cortes de las polilíneas secundarias
        <MarshalAs(UnmanagedType.I4)> Public NumCortesexterior As Integer
        <MarshalAs(UnmanagedType.I4)> Public Cantidad As Integer
        <MarshalAs(UnmanagedType.I4)> Public Index As Integer
        <MarshalAs(UnmanagedType.I4)> Public Rotacion As Int32
        <MarshalAs(UnmanagedType.BStr)> Public Centro As String
    End Structure
    Public Structure TSobrante
        <MarshalAs(UnmanagedType.I4)> Public Cantidad As Int32
    End Structure
End Module
