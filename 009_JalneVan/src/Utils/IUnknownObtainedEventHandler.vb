' Declares event delegates and the IMalloc COM allocator interface.
Imports System.Runtime.InteropServices

Namespace Utils

	Public Delegate Sub IUnknownObtainedEventHandler(sender As Object, args As IUnknownObtainedEventArgs)
	Public Delegate Sub ValidateFailedEventHandler(sender As Object, args As ValidateFailedEventArgs)

	''' <summary>
	''' Methods must stay in this declared order, because a ComImport interface based on IUnknown is
	''' called through vtable slots in declaration order.
	''' </summary>
	<ComImport> _
	<Guid("00000002-0000-0000-C000-000000000046")> _
	<InterfaceType(ComInterfaceType.InterfaceIsIUnknown)> _
	Interface IMalloc
		''' <summary>
		''' PreserveSig returns the raw native result instead of turning it into an exception.
		''' </summary>
		<PreserveSig> _
		Function Alloc(cb As IntPtr) As IntPtr
		<PreserveSig> _
		Function Realloc(pv As IntPtr, cb As IntPtr) As IntPtr
		<PreserveSig> _
		Sub Free(pv As IntPtr)
		<PreserveSig> _
		Function GetSize(pv As IntPtr) As IntPtr
		<PreserveSig> _
		Function DidAlloc(pv As IntPtr) As Integer
		<PreserveSig> _
		Sub HeapMinimize()
	End Interface
End Namespace
