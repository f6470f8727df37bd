/*
 * Defines the dispatch interface through which callers drive the COM object. Each member is known
 * to the object only by its DispId, and a call travels through IDispatch rather than through a
 * fixed table of function slots. Some members are setters that switch features or push rotation,
 * distance and axis values. Others are queries that return a value or fill ref arguments with
 * model, sound, vehicle and transmission data. VorschauXClass implements this interface with the
 * same DispIds, so the two lists must change together.
 */
namespace VorschauXLib
{
    /// <summary>
    /// ComImport with this Guid ties the interface to the COM interface identifier that the object
    /// answers to when queried; changing it breaks the cast from the object to this interface.
    /// </summary>
    [System.Runtime.InteropServices.ComImport]
    [System.Runtime.InteropServices.TypeLibType(System.Runtime.InteropServices.TypeLibTypeFlags.FDispatchable)]
    [System.Runtime.InteropServices.Guid("0783FDD3-01EA-451C-8DB1-7C7A37A30266")]
    [System.Runtime.InteropServices.InterfaceType(System.Runtime.InteropServices.ComInterfaceType.InterfaceIsIDispatch)]
    public interface _DVorschauX
    {
        /// <summary>
        /// PreserveSig with InternalCall leaves the member without managed code and passes its
        /// signature through unchanged. enable is a plain int handed to the object as given.
        /// </summary>
        [System.Runtime.CompilerServices.MethodImpl(System.Runtime.CompilerServices.MethodImplOptions.PreserveSig | System.Runtime.CompilerServices.MethodImplOptions.InternalCall), System.Runtime.InteropServices.DispId(3)]
        void EnableAutoRotate(int enable);
        [System.Runtime.CompilerServices.MethodImpl(System.Runtime.CompilerServices.MethodImplOptions.PreserveSig | System.Runtime.CompilerServices.MethodImplOptions.InternalCall), System.Runtime.InteropServices.DispId(4)]
        void EnableRotateCamera(int enable);
        [System.Runtime.CompilerServices.MethodImpl(System.Runtime.CompilerServices.MethodImplOptions.PreserveSig | System.Runtime.CompilerServices.MethodImplOptions.InternalCall), System.Runtime.InteropServices.DispId(5)]
        void EnableCustomTransform(int enable);
        [System.Runtime.CompilerServices.MethodImpl(System.Runtime.CompilerServices.MethodImplOptions.PreserveSig | System.Runtime.CompilerServices.MethodImplOptions.InternalCall), System.Runtime.InteropServices.DispId(6)]
        void SetRotateX(float rotData);
        [System.Runtime.CompilerServices.MethodImpl(System.Runtime.CompilerServices.MethodImplOptions.PreserveSig | System.Runtime.CompilerServices.MethodImplOptions.InternalCall), System.Runtime.InteropServices.DispId(7)]
        void SetRotateZ(float rotData);
        /// <summary>
        /// SetDistanceY and GetDistanceY form a pair under DispIds 8 and 9: one takes a float and
        /// the other returns a float.
        /// </summary>
        [System.Runtime.CompilerServices.MethodImpl(System.Runtime.CompilerServices.MethodImplOptions.PreserveSig | System.Runtime.CompilerServices.MethodImplOptions.InternalCall), System.Runtime.InteropServices.DispId(8)]
        void SetDistanceY(float Data);
        [System.Runtime.CompilerServices.MethodImpl(System.Runtime.CompilerServices.MethodImplOptions.PreserveSig | System.Runtime.CompilerServices.MethodImplOptions.InternalCall), System.Runtime.InteropServices.DispId(9)]
        float GetDistanceY();
        [System.Runtime.CompilerServices.MethodImpl(System.Runtime.CompilerServices.MethodImplOptions.PreserveSig | System.Runtime.CompilerServices.MethodImplOptions.InternalCall), System.Runtime.InteropServices.DispId(10)]
        void EnableGeschwindigkeit(int enable);
        /// <summary>
        /// BStr marshaling on a ref string lets the object replace the caller's string. Pass an
        /// assigned variable and read the new Name after the call, together with MinParam and
        /// MaxParam.
        /// </summary>
        [System.Runtime.CompilerServices.MethodImpl(System.Runtime.CompilerServices.MethodImplOptions.PreserveSig | System.Runtime.CompilerServices.MethodImplOptions.InternalCall), System.Runtime.InteropServices.DispId(11)]
        int GetAxisInfo(int iAxis, [System.Runtime.InteropServices.MarshalAs(System.Runtime.InteropServices.UnmanagedType.BStr)] ref string Name, ref float MinParam, ref float MaxParam);
        /// <summary>
        /// SetAxis returns an int from the object rather than void, so callers can inspect it after
        /// each call.
        /// </summary>
        [System.Runtime.CompilerServices.MethodImpl(System.Runtime.CompilerServices.MethodImplOptions.PreserveSig | System.Runtime.CompilerServices.MethodImplOptions.InternalCall), System.Runtime.InteropServices.DispId(12)]
        int SetAxis(int iAxis, float Param);
        /// <summary>
        /// SetRotateY carries DispId 13 even though it is declared after DispId 12; the numbers
        /// need not follow declaration order.
        /// </summary>
        [System.Runtime.CompilerServices.MethodImpl(System.Runtime.CompilerServices.MethodImplOptions.PreserveSig | System.Runtime.CompilerServices.MethodImplOptions.InternalCall), System.Runtime.InteropServices.DispId(13)]
        void SetRotateY(float rotData);
        [System.Runtime.CompilerServices.MethodImpl(System.Runtime.CompilerServices.MethodImplOptions.PreserveSig | System.Runtime.CompilerServices.MethodImplOptions.InternalCall), System.Runtime.InteropServices.DispId(14)]
        int GetModelInfo();
        [System.Runtime.CompilerServices.MethodImpl(System.Runtime.CompilerServices.MethodImplOptions.PreserveSig | System.Runtime.CompilerServices.MethodImplOptions.InternalCall), System.Runtime.InteropServices.DispId(15)]
        int GetLODInfo(ref int LODLevels, ref int TrianglesLOD0, ref int TrianglesLOD1, ref int TrianglesLOD2, ref int TrianglesLOD3, ref int TrianglesLOD4);
        /// <summary>
        /// GetEEPAxisInfo follows the same pattern as GetAxisInfo. An index goes in by value, and
        /// both Name, as a BSTR, and iAxis come back through ref.
        /// </summary>
        [System.Runtime.CompilerServices.MethodImpl(System.Runtime.CompilerServices.MethodImplOptions.PreserveSig | System.Runtime.CompilerServices.MethodImplOptions.InternalCall), System.Runtime.InteropServices.DispId(16)]
        int GetEEPAxisInfo(int Idx, [System.Runtime.InteropServices.MarshalAs(System.Runtime.InteropServices.UnmanagedType.BStr)] ref string Name, ref int iAxis);
        [System.Runtime.CompilerServices.MethodImpl(System.Runtime.CompilerServices.MethodImplOptions.PreserveSig | System.Runtime.CompilerServices.MethodImplOptions.InternalCall), System.Runtime.InteropServices.DispId(17)]
        int GetUserTextureInfo(ref int bUserTex1, ref int bUserTex2, ref int bUserTex3);
        /// <summary>
        /// The Is methods without arguments report only through their int return. Those further
        /// down that take ref ints also fill those variables.
        /// </summary>
        [System.Runtime.CompilerServices.MethodImpl(System.Runtime.CompilerServices.MethodImplOptions.PreserveSig | System.Runtime.CompilerServices.MethodImplOptions.InternalCall), System.Runtime.InteropServices.DispId(18)]
        int IsCabin();
        [System.Runtime.CompilerServices.MethodImpl(System.Runtime.CompilerServices.MethodImplOptions.PreserveSig | System.Runtime.CompilerServices.MethodImplOptions.InternalCall), System.Runtime.InteropServices.DispId(19)]
        int IsSmoke();
        [System.Runtime.CompilerServices.MethodImpl(System.Runtime.CompilerServices.MethodImplOptions.PreserveSig | System.Runtime.CompilerServices.MethodImplOptions.InternalCall), System.Runtime.InteropServices.DispId(20)]
        int IsFire();
        [System.Runtime.CompilerServices.MethodImpl(System.Runtime.CompilerServices.MethodImplOptions.PreserveSig | System.Runtime.CompilerServices.MethodImplOptions.InternalCall), System.Runtime.InteropServices.DispId(21)]
        int IsDust();
        [System.Runtime.CompilerServices.MethodImpl(System.Runtime.CompilerServices.MethodImplOptions.PreserveSig | System.Runtime.CompilerServices.MethodImplOptions.InternalCall), System.Runtime.InteropServices.DispId(22)]
        int IsSound(ref int bAxisSnd, ref int bVehicleSnd, ref int bDebrisSnd, ref int bWaterSnd);
        [System.Runtime.CompilerServices.MethodImpl(System.Runtime.CompilerServices.MethodImplOptions.PreserveSig | System.Runtime.CompilerServices.MethodImplOptions.InternalCall), System.Runtime.InteropServices.DispId(23)]
        int IsWind(ref int bInfluence, ref int bPower);
        [System.Runtime.CompilerServices.MethodImpl(System.Runtime.CompilerServices.MethodImplOptions.PreserveSig | System.Runtime.CompilerServices.MethodImplOptions.InternalCall), System.Runtime.InteropServices.DispId(24)]
        int IsVehicleLoad(ref int bGoods, ref int bVehicle);
        /// <summary>
        /// GetMaxSpeed returns its float directly instead of through a ref argument.
        /// </summary>
        [System.Runtime.CompilerServices.MethodImpl(System.Runtime.CompilerServices.MethodImplOptions.PreserveSig | System.Runtime.CompilerServices.MethodImplOptions.InternalCall), System.Runtime.InteropServices.DispId(25)]
        float GetMaxSpeed();
        [System.Runtime.CompilerServices.MethodImpl(System.Runtime.CompilerServices.MethodImplOptions.PreserveSig | System.Runtime.CompilerServices.MethodImplOptions.InternalCall), System.Runtime.InteropServices.DispId(26)]
        int GetTrackId(ref int iTrackId);
        /// <summary>
        /// All five floats are ref and are written back by the object, each into its own caller
        /// variable.
        /// </summary>
        [System.Runtime.CompilerServices.MethodImpl(System.Runtime.CompilerServices.MethodImplOptions.PreserveSig | System.Runtime.CompilerServices.MethodImplOptions.InternalCall), System.Runtime.InteropServices.DispId(27)]
        int GetVehicleInfo(ref float fWeight, ref float fMaxBreaks, ref float fBreaks, ref float fFrontBumper, ref float fBackBumper);
        [System.Runtime.CompilerServices.MethodImpl(System.Runtime.CompilerServices.MethodImplOptions.PreserveSig | System.Runtime.CompilerServices.MethodImplOptions.InternalCall), System.Runtime.InteropServices.DispId(28)]
        int GetVehicleEngineInfo(ref float fPower, ref float fRatioU1, ref float fRatioU2, ref float fRatioU3, ref int Skid);
        /// <summary>
        /// Eleven floats follow iGearCnt, so the caller supplies ten gear variables whatever the
        /// count is, and each one is marshaled both ways on every call.
        /// </summary>
        [System.Runtime.CompilerServices.MethodImpl(System.Runtime.CompilerServices.MethodImplOptions.PreserveSig | System.Runtime.CompilerServices.MethodImplOptions.InternalCall), System.Runtime.InteropServices.DispId(29)]
        int GetVehicleTransmissionInfo(ref int iGearCnt, ref float fWheelRadius, ref float fGear1, ref float fGear2, ref float fGear3, ref float fGear4, ref float fGear5, ref float fGear6, ref float fGear7, ref float fGear8, ref float fGear9, ref float fGear10);
        /// <summary>
        /// AboutBox uses DispId -552, the standard dispatch ID reserved for a control's About box.
        /// </summary>
        [System.Runtime.CompilerServices.MethodImpl(System.Runtime.CompilerServices.MethodImplOptions.PreserveSig | System.Runtime.CompilerServices.MethodImplOptions.InternalCall), System.Runtime.InteropServices.DispId(-552)]
        void AboutBox();
    }
}
