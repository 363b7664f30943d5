Option Strict Off
Option Explicit On

Namespace HYSYS

''' <summary>
''' Base interfaces of the declared interfaces. The code calls no member through them; each
''' derived interface declares what it uses.
''' </summary>
<System.Runtime.InteropServices.ComImport(), System.Runtime.InteropServices.Guid("7535F957-6EDD-5E42-AB1D-DFB07D346D22"), System.Runtime.InteropServices.TypeIdentifier()> _
Public Interface _Fluid9
End Interface

''' <summary>
''' Casting a COM object to this type succeeds only if the object answers QueryInterface for this
''' Guid.
''' </summary>
<System.Runtime.InteropServices.ComImport(), System.Runtime.InteropServices.Guid("95BD9BE6-F100-5A38-AB47-3095B0121C57"), System.Runtime.InteropServices.TypeIdentifier()> _
Public Interface _FluidPackage5
End Interface

''' <summary>
''' The Guid alone picks the COM interface. Renaming the type does not change which interface it
''' maps to.
''' </summary>
<System.Runtime.InteropServices.ComImport(), System.Runtime.InteropServices.Guid("BA0E818B-9576-51F2-886E-412CA84CC4EF"), System.Runtime.InteropServices.TypeIdentifier()> _
Public Interface _FluidPhase2
End Interface

''' <summary>
''' Members added to a ComImport interface map to vtable slots in declaration order. Any addition
''' must follow the COM interface's own order.
''' </summary>
<System.Runtime.InteropServices.ComImport(), System.Runtime.InteropServices.Guid("9BF57393-0D91-58BE-B5CB-4998E029FC2A"), System.Runtime.InteropServices.TypeIdentifier()> _
Public Interface _Integrator
End Interface

''' <summary>
''' TypeIdentifier with no arguments takes its identity from the Guid attribute above it.
''' </summary>
<System.Runtime.InteropServices.ComImport(), System.Runtime.InteropServices.Guid("A6B92D5E-9343-5A15-89AB-0AF8AB5D0B6B"), System.Runtime.InteropServices.TypeIdentifier()> _
Public Interface _InternalObjectFlexVariable1
End Interface

''' <summary>
''' Through type equivalence, an object typed by another assembly's declaration with this Guid can
''' be used here.
''' </summary>
<System.Runtime.InteropServices.ComImport(), System.Runtime.InteropServices.Guid("15695C96-9AF4-5F20-AB52-586D8CC7BF9F"), System.Runtime.InteropServices.TypeIdentifier()> _
Public Interface _InternalRealVariable
End Interface

''' <summary>
''' Changing this Guid would make the cast ask the server for a different interface.
''' </summary>
<System.Runtime.InteropServices.ComImport(), System.Runtime.InteropServices.Guid("14394DDB-0051-5F2C-90B9-1558F224E94F"), System.Runtime.InteropServices.TypeIdentifier()> _
Public Interface _InternalRealFlexVariable3
End Interface

''' <summary>
''' With no members declared, a reference of this type allows only casts, type checks and passing it
''' on.
''' </summary>
<System.Runtime.InteropServices.ComImport(), System.Runtime.InteropServices.Guid("0ECA8AF4-30E9-56D1-AE37-D23D9ED7ABE6"), System.Runtime.InteropServices.TypeIdentifier()> _
Public Interface _InternalTextFlexVariable1
End Interface

''' <summary>
''' This name has no leading underscore, unlike its neighbours. Code refers to it by exactly this
''' name.
''' </summary>
<System.Runtime.InteropServices.ComImport(), System.Runtime.InteropServices.Guid("AC9AB7C8-4519-54C3-9260-8C13422B26FF"), System.Runtime.InteropServices.TypeIdentifier()> _
Public Interface TextVariable
End Interface

End Namespace
