using System;
using System.Runtime.CompilerServices;
using System.Runtime.InteropServices;
using System.Text;

namespace CP3APIDotNet
{
    /// <summary>
    /// CP3API에서 사용하는 API 함수 및 구조체를 정의한다.
    /// </summary>
    public static class UnsafeNativeMethods
    {
        /// <summary>
        /// 라이브러리 파일명
        /// </summary>
        private const string lib_Path = "CP3API.dll";
        
        #region Basic API Function
        /// <summary>
        /// The handle is passed to the engine as a raw IntPtr, so the window it names must stay
        /// valid while the engine runs. Scan events arrive as window messages, as the CPAPIScanPage
        /// summary describes.
        /// </summary>
        [DllImport(lib_Path)]
        internal static extern int CPAPIInitialize(IntPtr hAppWnd);

        /// <summary>
        /// This returns an int status code, just like the other engine calls in this class. Callers
        /// are left to check the result because nothing here turns it into an exception.
        /// </summary>
        [DllImport(lib_Path)]
        internal static extern int CPAPIDone();

        /// <summary>
        /// bool is marshaled by default as a 4-byte Win32 BOOL, so true becomes a nonzero int on
        /// the native side. dwMilliSecond is passed through unchanged, and no unit conversion
        /// happens here.
        /// </summary>
        [DllImport(lib_Path)]
        internal static extern int CPAPIDoneEx(int dwMilliSecond, bool bClose);

        /// <summary>
        /// This returns only a status code. The chosen scanner is not returned through any managed
        /// value here.
        /// </summary>
        [DllImport(lib_Path)]
        internal static extern int CPAPISelectScanner();

        /// <summary>
        /// CharSet.Auto marshals the name as a wide (UTF-16) string on NT-based Windows. The native
        /// export must therefore accept that form under the name the runtime resolves.
        /// </summary>
        [DllImport(lib_Path, CharSet = CharSet.Auto)]
        internal static extern int CPAPISetScanner(string lpszScannerName);

        /// <summary>
        /// The struct is passed by reference, so native code receives a pointer to it and can write
        /// into it. Its managed layout must match the native layout field for field.
        /// </summary>
        [DllImport(lib_Path)]
        internal static extern int CPAPISetScanParam(ref CPAPISCANINFO pInfo);

        /// <summary>
        /// This is declared without a CharSet and takes no arguments, so nothing is marshaled
        /// beyond the returned int.
        /// </summary>
        [DllImport(lib_Path)]
        internal static extern int CPAPIUnloadScannerDriver();

        #endregion

        /// <summary>
        /// 스캔을 시작한다.<para></para>
        /// 이 함수는 스캔을 시작한 후 곧바로 리턴한다.<para></para>
        /// 스캐닝 중의 이벤트는 윈도우 메시지를 통해 보내진다.
        /// </summary>
        /// <returns>성공 시 MCSTATUS_SUCCEED<para></para>
        /// 실패 시 에러코드(음수)</returns>
        [DllImport(lib_Path)]
        internal static extern int CPAPIScanPage();

        /// <summary>
        /// This takes no arguments, so the scan settings must already be applied through the
        /// SetParam calls or CPAPISetScanParam before it is called.
        /// </summary>
        [DllImport(lib_Path)]
        internal static extern int CPAPIScanBatch();

        /// <summary>
        /// This is a parameterless scan variant. Like CPAPIScanPage, its outcome is reported only
        /// through the returned int.
        /// </summary>
        [DllImport(lib_Path)]
        internal static extern int CPAPIScanAppend();

        /// <summary>
        /// This is a parameterless scan variant whose only managed-side result is the returned int.
        /// </summary>
        [DllImport(lib_Path)]
        internal static extern int CPAPIScanInsert();

        /// <summary>
        /// This is a parameterless scan variant whose only managed-side result is the returned int.
        /// </summary>
        [DllImport(lib_Path)]
        internal static extern int CPAPIScanReplace();

        /// <summary>
        /// CharSet.Auto marshals the profile string as UTF-16 on NT-based Windows, the same as the
        /// other string imports in this class.
        /// </summary>
        [DllImport(lib_Path, CharSet = CharSet.Auto)]
        internal static extern int CPAPIMakeProfile(string lpszProfile);

        /// <summary>
        /// pnType is passed by reference, so its value is meaningful only after the call returns.
        /// Read the returned status before trusting pnType.
        /// </summary>
        [DllImport(lib_Path)]
        internal static extern int CPAPIGetParamType(int dwTagID, ref int pnType);

        /// <summary>
        /// The UI identifier is passed as a plain int, and nothing on the managed side checks its
        /// range.
        /// </summary>
        [DllImport(lib_Path)]
        internal static extern int CPAPISetParamUI(int dwUIID);
        /// <summary>
        /// 여러 값을 갖는 컨테이너 파라메타(배열, 벡터, 리스트)에 컨테이너 길이를 설정한다.
        /// ( 그 파라메타가 READONLY 속성을 갖는 경우에도 설정 가능 ).
        /// </summary>;
        [DllImport(lib_Path)]
        internal static extern int CPAPISetParamLength(int dwTagID, int dwLength);
        /// <summary>
        /// 여러 값을 갖는 컨테이너 파라메타(배열, 벡터, 리스트)의 컨테이너 길이를 얻는다.
        /// </summary>
        [DllImport(lib_Path)]
        internal static extern int CPAPIGetParamLength(int dwTagID, ref int dwLength);
        /// <summary>
        /// LONG 타입의 값을 설정한다.
        /// </summary>
        [DllImport(lib_Path)]
        internal static extern int CPAPISetParamLong(int dwTagID, int lValue, int nIndex);
        /// <summary>
        /// LONG 타입의 값을 읽어온다.
        /// </summary>
        [DllImport(lib_Path)]
        internal static extern int CPAPIGetParamLong(int dwTagID, ref int plValue, int nIndex);
        /// <summary>
        /// CP_IMGFILENAME 파라메타를 설정할 때, 첫 설정이면 nIndex = -1이고, 연속스캐닝에서 두 번째 읽은 이미지의 파일 이름이면 nIndex = 0으로 설정한다.
        /// </summary>
        [DllImport(lib_Path, CharSet = CharSet.Auto)]
        internal static extern int CPAPISetParamString(int dwTagID, string lpszText);
        /// <summary>
        /// CP_IMGFILENAME 파라메타를 설정할 때, 첫 설정이면 nIndex = -1이고, 연속스캐닝에서 두 번째 읽은 이미지의 파일 이름이면 nIndex = 0으로 설정한다.
        /// </summary>
        [DllImport(lib_Path, CharSet = CharSet.Auto)]
        internal static extern int CPAPISetParamStringEx(int dwTagID, string lpszText, int nIndex);
        /// <summary>
        /// 문자열 타입의 파라메타 값을 읽어온다
        /// </summary>
        [DllImport(lib_Path, CharSet = CharSet.Auto)]
        internal static extern int CPAPIGetParamString(int dwTagID, [MarshalAs(UnmanagedType.LPTStr)] StringBuilder lpText, int wLength);
        /// <summary>
        /// CP_IMGFILENAME 파라메타를 읽을 때, 첫 설정이면 nIndex = -1이고, 연속스캐닝에서 두 번째 읽은 이미지의 파일 이름이면 nIndex = 0으로 읽는다.
        /// </summary>
        [DllImport(lib_Path, CharSet = CharSet.Auto)]
        internal static extern int CPAPIGetParamStringEx(int dwTagID, [MarshalAs(UnmanagedType.LPTStr)] StringBuilder lpText, int wLength, int nIndex);
        /// <summary>
        /// Resoulution Parameter에 대해서 설정한다.
        /// </summary>
        [DllImport(lib_Path)]
        internal static extern int CPAPISetParamRational(int dwTagID, int lNum, int lDenom, int nIndex);
        /// <summary>
        /// Resoulution Parameter를 읽어온다.
        /// </summary>
        [DllImport(lib_Path)]
        internal static extern int CPAPIGetParamRational(int dwTagID, ref int plNum, ref int plDenom, int nIndex);
        /// <summary>
        /// ActiveX로 메시지를 전달한다.
        /// </summary>
        [DllImport(lib_Path)]
        internal static extern int CPAPIDrvSend(ushort wMessage, int lParam1, int lParam2);
        /// <summary>
        /// Double Buffering을 이용하여 이미지 화일을 화면(hWnd가 가리키는 윈도우 상의 DC)으로 출력한다.
        /// </summary>
        [DllImport(lib_Path)]
        internal static extern int CPAPIDrawImage(IntPtr hWnd, ref CPAPIIMAGEINFO pImageInfo);
        /// <summary>
        /// 최대한 빠른 속도로 이미지 화일을 화면(hWnd가 가리키는 윈도우 상의 DC)으로 출력한다.
        /// 색상변환, 영상처리, Gamma, 역상, 그리드를 지원하지 않는다. 
        /// </summary>
        [DllImport(lib_Path)]
        internal static extern int CPAPIDrawImageEx(IntPtr hDrawWnd, int nDrawType);
        /// <summary>
        /// 해당 프로파일에서 나타난 스캐너가 PC와 연결되어 있는지 확인한다.
        /// </summary>
        [DllImport(lib_Path, CharSet = CharSet.Auto)]
        internal static extern int CPAPIIsDeviceProbed(string lpszScannerName);
        /// <summary>
        /// CP3API.DLL이 Twain 스캐너를 조사한다.
        /// </summary>
        [DllImport(lib_Path)]
        internal static extern int CPAPIListProbedDevice([MarshalAs(UnmanagedType.FunctionPtr)] ScannerListDelegate lpfn);
        /// <summary>
        /// 확보된 이미지 버퍼를 지정한 파일 이름의 jpeg / tiff / bitmap 파일로 저장한다.
        /// 만약 화일 이름이 "?" 이면, 메모리 크기만 돌려준다.
        /// 화일의 확장명이 .jpg, .jpe, .jpeg 이면 jpg, .bmp 이면 bitmap, .tif 이면 tiff 로 저장한다.
        /// compType = 1(무압축), 2(비손실압축), 3(손실압축), 9(bitmap)
        /// </summary>
        [DllImport(lib_Path, EntryPoint = "CPAPICompImageW", CharSet = CharSet.Unicode)]
        internal static extern int CPAPICompImage(ref CPAPIIMAGEINFO pInfoW, ref IntPtr pBuffer, ref int size, byte CompType, string lpszFileName);
        /// <summary>
        /// CP3API가 지정된 메모리를 해제한다.
        /// </summary>
        [DllImport(lib_Path)]
        internal static extern void CPAPIDeleteBuffer(IntPtr pBuffer);
        /// <summary>
        /// 스캔시 이미지 해상도에 대한 용량 제한 정보를 지정해 준다.
        /// 이미지 캡쳐시 Bitmap 이미지 용량을 (dwDPI * A4 용지크기) 측정하여 지정된 용량보다 작을 경우만 이미지 캡쳐를 수행 한다.
        /// 이미지 캡쳐 API, CPAPIScanPage() 함수 호출 시 용량 체크 수행
        /// dwQuality는 용량( 1 ~ 1000MB )으로 설정
        /// bUse는 PC의 메모리 용량이 부족할 경우 해상도를 메모리 용량에 만족하는 범위 내에서 자동 설정하는 기능
        /// 스캐닝 이벤트 발생시점에 에러 리턴
        /// </summary>;
        [DllImport(lib_Path)]
        internal static extern int CPAPISetCapParam(int dwTagID, ref int pData);
        /// <summary>
        /// CPAPI Cap 파라메타 리턴
        /// </summary>;
        [DllImport(lib_Path)]
        internal static extern int CPAPIGetCapParam(int dwTagID, ref int pData);

    }
}
