' Declares the COM add-in connection interface IDTExtensibility2 and its two mode enums for use
' from .NET. The host calls these five methods on the add-in as it loads, updates, finishes
' starting, begins shutting down and unloads it, passing a connect or disconnect mode.
Imports System.Runtime.InteropServices
Imports System.Runtime.CompilerServices

Namespace Interop.Extensibility
	''' <summary>
	''' ComImport with this Guid binds to the existing COM interface, so the method order and
	''' DispIds must match the COM definition; dispatch callers invoke members by DispId.
	''' </summary>
	<ComImport(), TypeLibType(TypeLibTypeFlags.FDual Or TypeLibTypeFlags.FDispatchable), Guid("B65AD801-ABAF-11D0-BB8B-00A0C90F2744")> _
	 Public Interface IDTExtensibility2
		''' <summary>
		''' Application and AddInInst arrive as IDispatch pointers, and custom is a SAFEARRAY of
		''' VARIANTs passed by reference.
		''' </summary>
		<MethodImpl(MethodImplOptions.InternalCall), DispId(1)> Sub OnConnection(<[In](), MarshalAs(UnmanagedType.IDispatch)> ByVal Application As Object, <[In]()> ByVal ConnectMode As ext_ConnectMode, <[In](), MarshalAs(UnmanagedType.IDispatch)> ByVal AddInInst As Object, <[In](), MarshalAs(UnmanagedType.SafeArray, SafeArraySubType:=VarEnum.VT_VARIANT)> ByRef custom As System.Array)
		<MethodImpl(MethodImplOptions.InternalCall), DispId(2)> Sub OnDisconnection(<[In]()> ByVal RemoveMode As ext_DisconnectMode, <[In](), MarshalAs(UnmanagedType.SafeArray, SafeArraySubType:=VarEnum.VT_VARIANT)> ByRef custom As System.Array)
		<MethodImpl(MethodImplOptions.InternalCall), DispId(3)> Sub OnAddInsUpdate(<[In](), MarshalAs(UnmanagedType.SafeArray, SafeArraySubType:=VarEnum.VT_VARIANT)> ByRef custom As System.Array)
		<MethodImpl(MethodImplOptions.InternalCall), DispId(4)> Sub OnStartupComplete(<[In](), MarshalAs(UnmanagedType.SafeArray, SafeArraySubType:=VarEnum.VT_VARIANT)> ByRef custom As System.Array)
		<MethodImpl(MethodImplOptions.InternalCall), DispId(5)> Sub OnBeginShutdown(<[In](), MarshalAs(UnmanagedType.SafeArray, SafeArraySubType:=VarEnum.VT_VARIANT)> ByRef custom As System.Array)
	End Interface

	''' <summary>
	''' Members take implicit values from 0, so their order is the wire value: ext_cm_AfterStartup
	''' is 0 and ext_cm_UISetup is 5.
	''' </summary>
	<Guid("289E9AF1-4973-11D1-AE81-00A0C90F26F4")> Public Enum ext_ConnectMode
		ext_cm_AfterStartup
		ext_cm_Startup
		ext_cm_External
		ext_cm_CommandLine
		ext_cm_Solution
		ext_cm_UISetup
	End Enum

	''' <summary>
	''' Same implicit numbering as the connect modes: ext_dm_HostShutdown is 0 and
	''' ext_dm_SolutionClosed is 3.
	''' </summary>
	<Guid("289E9AF2-4973-11D1-AE81-00A0C90F26F4")> Public Enum ext_DisconnectMode
		ext_dm_HostShutdown
		ext_dm_UserClosed
		ext_dm_UISetupComplete
		ext_dm_SolutionClosed
	End Enum
End Namespace
