' Declares cdecl P/Invoke bindings into TUSBSVM.DLL, each addressed by a Short device id: open and
' close a device, take a single sample, start sampling at a given rate, read buffered values
' together with serial-number bytes, and query the device type. The Short status codes returned by
' the native side are passed back unchanged.
Option Strict On
Option Explicit On

Imports System.Runtime.InteropServices

Module TUSBSVM

    <DllImport("TUSBSVM.DLL", EntryPoint:="Tusbs01vm_Device_Open", CallingConvention:=CallingConvention.Cdecl)> _
    Public Function Tusbs01vm_Device_Open(ByVal id As Short) As Short
    End Function
    <DllImport("TUSBSVM.DLL", EntryPoint:="Tusbs01vm_Device_Close", CallingConvention:=CallingConvention.Cdecl)> _
    Public Sub Tusbs01vm_Device_Close(ByVal id As Short)
    End Sub

    <DllImport("TUSBSVM.DLL", EntryPoint:="Tusbs01vm_Single_Sample", CallingConvention:=CallingConvention.Cdecl)> _
    Public Function Tusbs01vm_Single_Sample _
 (ByVal id As Short, ByRef Data As Double) As Short
    End Function

    <DllImport("TUSBSVM.DLL", EntryPoint:="Tusbs01vm_Start_Sample", CallingConvention:=CallingConvention.Cdecl)> _
    Public Function Tusbs01vm_Start_Sample _
    (ByVal id As Short, ByVal SampleRate As Short) As Short
    End Function
    ''' <summary>
    ''' Data and SerNum are marshalled In/Out so the native code can fill the caller's arrays, and
    ''' Size is passed by reference, so the DLL may write back into it.
    ''' </summary>
    <DllImport("TUSBSVM.DLL", EntryPoint:="Tusbs01vm_Get_Datas", CallingConvention:=CallingConvention.Cdecl)> _
    Public Function Tusbs01vm_Get_Datas _
    (ByVal id As Short, <[In](), Out()> ByVal Data() As Double, <[In](), Out()> ByVal SerNum() As Byte, ByRef Size As Byte) As Short
    End Function

    <DllImport("TUSBSVM.DLL", EntryPoint:="Tusbs01vm_Get_DevType", CallingConvention:=CallingConvention.Cdecl)> _
    Public Function Tusbs01vm_Get_DevType _
    (ByVal id As Short, ByRef mType As Byte) As Short
    End Function


End Module
