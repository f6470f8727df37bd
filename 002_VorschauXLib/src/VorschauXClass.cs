/*
 * Declares the managed face of a COM control: constructing VorschauXClass asks COM to create the
 * object registered under the class GUID, and each method call is passed on to that object, since
 * none of the methods has a managed body. The class implements the dispatch interface _DVorschauX
 * and the event interface, so callers can hold it through either one. Setters such as SetRotateX
 * or SetAxis push values into the object. The Get and Is methods hand values back through their
 * return value or through ref arguments that the object fills in. The class has no fields, so any
 * state lives in the COM object.
 */
namespace VorschauXLib
{
    /// <summary>
    /// ComImport with this Guid means the runtime creates the object through COM, using this class
    /// identifier instead of running managed construction; if nothing is registered under it, the
    /// constructor throws.
    /// </summary>
    [System.Runtime.InteropServices.ComImport]
    [System.Runtime.InteropServices.Guid("1E8BD5B3-77C8-413C-9BF8-92FA54CF7C6D")]
    [System.Runtime.InteropServices.ComSourceInterfaces("VorschauXLib._DVorschauXEvents\0\0")]
    [System.Runtime.InteropServices.ClassInterface(System.Runtime.InteropServices.ClassInterfaceType.None)]
    [System.Runtime.InteropServices.TypeLibType(System.Runtime.InteropServices.TypeLibTypeFlags.FCanCreate)]
    public class VorschauXClass : _DVorschauX, VorschauX, _DVorschauXEvents_Event
    {
        /// <summary>
        /// Each method is extern with InternalCall, so it has no managed body and the runtime
        /// routes the call to the COM object. PreserveSig keeps the declared signature exactly. The
        /// DispId must equal the one on the matching _DVorschauX member and the one the object
        /// expects, or the call reaches a different member or fails.
        /// </summary>
        [System.Runtime.CompilerServices.MethodImpl(System.Runtime.CompilerServices.MethodImplOptions.PreserveSig | System.Runtime.CompilerServices.MethodImplOptions.InternalCall), System.Runtime.InteropServices.DispId(3)]
        public virtual extern void EnableAutoRotate(int enable);
        [System.Runtime.CompilerServices.MethodImpl(System.Runtime.CompilerServices.MethodImplOptions.PreserveSig | System.Runtime.CompilerServices.MethodImplOptions.InternalCall), System.Runtime.InteropServices.DispId(4)]
        public virtual extern void EnableRotateCamera(int enable);
        [System.Runtime.CompilerServices.MethodImpl(System.Runtime.CompilerServices.MethodImplOptions.PreserveSig | System.Runtime.CompilerServices.MethodImplOptions.InternalCall), System.Runtime.InteropServices.DispId(5)]
        public virtual extern void EnableCustomTransform(int enable);
        /// <summary>
        /// SetRotateX, SetRotateZ and SetRotateY (DispId 13, declared after SetAxis) each take one
        /// float. The dispatch ID, not the order of declaration, decides which member is called.
        /// </summary>
        [System.Runtime.CompilerServices.MethodImpl(System.Runtime.CompilerServices.MethodImplOptions.PreserveSig | System.Runtime.CompilerServices.MethodImplOptions.InternalCall), System.Runtime.InteropServices.DispId(6)]
        public virtual extern void SetRotateX(float rotData);
        [System.Runtime.CompilerServices.MethodImpl(System.Runtime.CompilerServices.MethodImplOptions.PreserveSig | System.Runtime.CompilerServices.MethodImplOptions.InternalCall), System.Runtime.InteropServices.DispId(7)]
        public virtual extern void SetRotateZ(float rotData);
        [System.Runtime.CompilerServices.MethodImpl(System.Runtime.CompilerServices.MethodImplOptions.PreserveSig | System.Runtime.CompilerServices.MethodImplOptions.InternalCall), System.Runtime.InteropServices.DispId(8)]
        public virtual extern void SetDistanceY(float Data);
        [System.Runtime.CompilerServices.MethodImpl(System.Runtime.CompilerServices.MethodImplOptions.PreserveSig | System.Runtime.CompilerServices.MethodImplOptions.InternalCall), System.Runtime.InteropServices.DispId(9)]
        public virtual extern float GetDistanceY();
        [System.Runtime.CompilerServices.MethodImpl(System.Runtime.CompilerServices.MethodImplOptions.PreserveSig | System.Runtime.CompilerServices.MethodImplOptions.InternalCall), System.Runtime.InteropServices.DispId(10)]
        public virtual extern void EnableGeschwindigkeit(int enable);
        /// <summary>
        /// Name is marshaled as a BSTR by reference, so the object can replace the string and the
        /// new value comes back in the caller's variable. MinParam and MaxParam are likewise
        /// written back through ref.
        /// </summary>
        [System.Runtime.CompilerServices.MethodImpl(System.Runtime.CompilerServices.MethodImplOptions.PreserveSig | System.Runtime.CompilerServices.MethodImplOptions.InternalCall), System.Runtime.InteropServices.DispId(11)]
        public virtual extern int GetAxisInfo(int iAxis, [System.Runtime.InteropServices.MarshalAs(System.Runtime.InteropServices.UnmanagedType.BStr)] ref string Name, ref float MinParam, ref float MaxParam);
        [System.Runtime.CompilerServices.MethodImpl(System.Runtime.CompilerServices.MethodImplOptions.PreserveSig | System.Runtime.CompilerServices.MethodImplOptions.InternalCall), System.Runtime.InteropServices.DispId(12)]
        public virtual extern int SetAxis(int iAxis, float Param);
        [System.Runtime.CompilerServices.MethodImpl(System.Runtime.CompilerServices.MethodImplOptions.PreserveSig | System.Runtime.CompilerServices.MethodImplOptions.InternalCall), System.Runtime.InteropServices.DispId(13)]
        public virtual extern void SetRotateY(float rotData);
        [System.Runtime.CompilerServices.MethodImpl(System.Runtime.CompilerServices.MethodImplOptions.PreserveSig | System.Runtime.CompilerServices.MethodImplOptions.InternalCall), System.Runtime.InteropServices.DispId(14)]
        public virtual extern int GetModelInfo();
        /// <summary>
        /// C# requires every ref argument to be a definitely assigned variable, so callers declare
        /// and initialize all six ints even when they only want LODLevels; the object writes its
        /// values into them.
        /// </summary>
        [System.Runtime.CompilerServices.MethodImpl(System.Runtime.CompilerServices.MethodImplOptions.PreserveSig | System.Runtime.CompilerServices.MethodImplOptions.InternalCall), System.Runtime.InteropServices.DispId(15)]
        public virtual extern int GetLODInfo(ref int LODLevels, ref int TrianglesLOD0, ref int TrianglesLOD1, ref int TrianglesLOD2, ref int TrianglesLOD3, ref int TrianglesLOD4);
        [System.Runtime.CompilerServices.MethodImpl(System.Runtime.CompilerServices.MethodImplOptions.PreserveSig | System.Runtime.CompilerServices.MethodImplOptions.InternalCall), System.Runtime.InteropServices.DispId(16)]
        public virtual extern int GetEEPAxisInfo(int Idx, [System.Runtime.InteropServices.MarshalAs(System.Runtime.InteropServices.UnmanagedType.BStr)] ref string Name, ref int iAxis);
        [System.Runtime.CompilerServices.MethodImpl(System.Runtime.CompilerServices.MethodImplOptions.PreserveSig | System.Runtime.CompilerServices.MethodImplOptions.InternalCall), System.Runtime.InteropServices.DispId(17)]
        public virtual extern int GetUserTextureInfo(ref int bUserTex1, ref int bUserTex2, ref int bUserTex3);
        [System.Runtime.CompilerServices.MethodImpl(System.Runtime.CompilerServices.MethodImplOptions.PreserveSig | System.Runtime.CompilerServices.MethodImplOptions.InternalCall), System.Runtime.InteropServices.DispId(18)]
        public virtual extern int IsCabin();
        [System.Runtime.CompilerServices.MethodImpl(System.Runtime.CompilerServices.MethodImplOptions.PreserveSig | System.Runtime.CompilerServices.MethodImplOptions.InternalCall), System.Runtime.InteropServices.DispId(19)]
        public virtual extern int IsSmoke();
        [System.Runtime.CompilerServices.MethodImpl(System.Runtime.CompilerServices.MethodImplOptions.PreserveSig | System.Runtime.CompilerServices.MethodImplOptions.InternalCall), System.Runtime.InteropServices.DispId(20)]
        public virtual extern int IsFire();
        [System.Runtime.CompilerServices.MethodImpl(System.Runtime.CompilerServices.MethodImplOptions.PreserveSig | System.Runtime.CompilerServices.MethodImplOptions.InternalCall), System.Runtime.InteropServices.DispId(21)]
        public virtual extern int IsDust();
        /// <summary>
        /// The object fills the four ref ints alongside the int return value.
        /// </summary>
        [System.Runtime.CompilerServices.MethodImpl(System.Runtime.CompilerServices.MethodImplOptions.PreserveSig | System.Runtime.CompilerServices.MethodImplOptions.InternalCall), System.Runtime.InteropServices.DispId(22)]
        public virtual extern int IsSound(ref int bAxisSnd, ref int bVehicleSnd, ref int bDebrisSnd, ref int bWaterSnd);
        [System.Runtime.CompilerServices.MethodImpl(System.Runtime.CompilerServices.MethodImplOptions.PreserveSig | System.Runtime.CompilerServices.MethodImplOptions.InternalCall), System.Runtime.InteropServices.DispId(23)]
        public virtual extern int IsWind(ref int bInfluence, ref int bPower);
        [System.Runtime.CompilerServices.MethodImpl(System.Runtime.CompilerServices.MethodImplOptions.PreserveSig | System.Runtime.CompilerServices.MethodImplOptions.InternalCall), System.Runtime.InteropServices.DispId(24)]
        public virtual extern int IsVehicleLoad(ref int bGoods, ref int bVehicle);
        [System.Runtime.CompilerServices.MethodImpl(System.Runtime.CompilerServices.MethodImplOptions.PreserveSig | System.Runtime.CompilerServices.MethodImplOptions.InternalCall), System.Runtime.InteropServices.DispId(25)]
        public virtual extern float GetMaxSpeed();
        [System.Runtime.CompilerServices.MethodImpl(System.Runtime.CompilerServices.MethodImplOptions.PreserveSig | System.Runtime.CompilerServices.MethodImplOptions.InternalCall), System.Runtime.InteropServices.DispId(26)]
        public virtual extern int GetTrackId(ref int iTrackId);
        [System.Runtime.CompilerServices.MethodImpl(System.Runtime.CompilerServices.MethodImplOptions.PreserveSig | System.Runtime.CompilerServices.MethodImplOptions.InternalCall), System.Runtime.InteropServices.DispId(27)]
        public virtual extern int GetVehicleInfo(ref float fWeight, ref float fMaxBreaks, ref float fBreaks, ref float fFrontBumper, ref float fBackBumper);
        [System.Runtime.CompilerServices.MethodImpl(System.Runtime.CompilerServices.MethodImplOptions.PreserveSig | System.Runtime.CompilerServices.MethodImplOptions.InternalCall), System.Runtime.InteropServices.DispId(28)]
        public virtual extern int GetVehicleEngineInfo(ref float fPower, ref float fRatioU1, ref float fRatioU2, ref float fRatioU3, ref int Skid);
        /// <summary>
        /// Twelve arguments, one int and eleven floats, are passed by reference, so a caller needs
        /// a separate variable for each, including all ten fGear slots.
        /// </summary>
        [System.Runtime.CompilerServices.MethodImpl(System.Runtime.CompilerServices.MethodImplOptions.PreserveSig | System.Runtime.CompilerServices.MethodImplOptions.InternalCall), System.Runtime.InteropServices.DispId(29)]
        public virtual extern int GetVehicleTransmissionInfo(ref int iGearCnt, ref float fWheelRadius, ref float fGear1, ref float fGear2, ref float fGear3, ref float fGear4, ref float fGear5, ref float fGear6, ref float fGear7, ref float fGear8, ref float fGear9, ref float fGear10);
        /// <summary>
        /// DispId -552 is the standard dispatch ID for showing a control's About box.
        /// </summary>
        [System.Runtime.CompilerServices.MethodImpl(System.Runtime.CompilerServices.MethodImplOptions.PreserveSig | System.Runtime.CompilerServices.MethodImplOptions.InternalCall), System.Runtime.InteropServices.DispId(-552)]
        public virtual extern void AboutBox();
    }
}
