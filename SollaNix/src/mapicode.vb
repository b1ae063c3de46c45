' Declares structures for passing MAPI property values to native code. SPropValue pairs a property
' tag with a _PV value, and _PV overlays all its fields at offset zero. The tag is what tells
' which of those fields holds the value.
Partial Module MAPI
	Public Structure SPropValue
		Dim ulPropTag As UInt32
		''' <summary>
		''' The two 4-byte fields put Value at offset 8, which suits its 8-byte Double and UInt64
		''' members.
		''' </summary>
		Dim dwAlignPad As UInt32
		Dim Value As _PV
	End Structure
	<System.Runtime.InteropServices.StructLayout(System.Runtime.InteropServices.LayoutKind.Explicit)>
	Public Structure _PV
		<System.Runtime.InteropServices.FieldOffset(0)>
		Dim i As Int16
		<System.Runtime.InteropServices.FieldOffset(0)>
		Dim l As Int32
		<System.Runtime.InteropServices.FieldOffset(0)>
		Dim ul As UInt32
		<System.Runtime.InteropServices.FieldOffset(0)>
		Dim flt As Single
		<System.Runtime.InteropServices.FieldOffset(0)>
		Dim dbl As Double
		<System.Runtime.InteropServices.FieldOffset(0)>
		Dim b As UInt16
		<System.Runtime.InteropServices.FieldOffset(0)>
		Dim at As Double
		<System.Runtime.InteropServices.FieldOffset(0)>
		Dim lpszA As IntPtr
		<System.Runtime.InteropServices.FieldOffset(0)>
		Dim lpszW As IntPtr
		<System.Runtime.InteropServices.FieldOffset(0)>
		Dim lpguid As IntPtr
		<System.Runtime.InteropServices.FieldOffset(0)>
		Dim li As UInt64
		<System.Runtime.InteropServices.FieldOffset(0)>
		Dim bin As SBinary
		<System.Runtime.InteropServices.FieldOffset(0)>
		Dim MVszA As SLPSTRArray
	End Structure
	Public Structure SLPSTRArray
		Dim cValues As UInt32
		Dim lppszA As IntPtr
	End Structure

End Module
