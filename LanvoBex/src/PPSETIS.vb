Imports System.Runtime.InteropServices
Imports System.Runtime.InteropServices.Marshal

'******************************************************************************************
'   SETIS PINPAD SDK - Module's declarations, constants, structure and functions
'                      Framework 4.0.30319
'
'******************************************************************************************------------
Module PPSETIS

#Region " Constants "
    Public Const PPSTATBAS As Short = 0&
    Public Const PP_OK As Short = (0&)            '     OPERATION OK                        (  0)
    Public Const PP_INVCALL As Short = (-1&)           'x    INVALID CALL                        ( -1)
    Public Const PP_INVPARM As Short = (-2&)           'x    INVALID PARAMETER                   ( -2)
    Public Const PP_TIMEOUT As Short = (-3&)           '     TIME OUT                            ( -3)
    Public Const PP_CANCEL As Short = (-4&)           '     OPERATION CANCELLED                 ( -4)
    Public Const PP_ALREADYOPEN As Short = (-5&)           '     ALREADY OPEN                        ( -5)
    Public Const PP_NOTOPEN As Short = (-6&)           'x    NOT OPEN                            ( -6)
    Public Const PP_EXECERR As Short = (-7&)           'x    COMMAND NOT EXECUTED IN THE PINPAD  ( -7)
    Public Const PP_INVMODEL As Short = (-8&)           'x    INVALID FUNCTION FOR THIS MODEL     ( -8)
    Public Const PP_NOFUNC As Short = (-9&)           'x    METHOD NOT SUPPORTED BY THE DRIVER  ( -9)
    Public Const PP_DRIVERERR As Short = (-10&)          'x    INVALID DRIVER                      (-10)
    Public Const PP_PORTERR As Short = (-11&)          'x    PORT ERROR                          (-11)
    Public Const PP_COMMERR As Short = (-12&)          'x    COMMUNICATION ERROR                 (-12)
    Public Const PP_UNKNOWNSTAT As Short = (-13&)          'x    UNKNOWN STATUS                      (-13)
    Public Const PP_RSPERR As Short = (-14&)          'x    RESPONSE ERROR                      (-14) 
    Public Const PP_PPINTERR As Short = (-20&)          'x    PINPAD INTERNAL ERROR               (-20) 
    Public Const PP_MCDATAERR As Short = (-21&)          'x    MAGCARD INTERNAL ERROR              (-21) 
    Public Const PP_ERRPIN As Short = (-25&)          ' *   PIN ENTRY FAILURE                   (-25)   
    Public Const PP_INVIFD As Short = (-31&)          ' *   INVALID CMD FOR IFD                 (-31)
    Public Const PP_NOCARD As Short = (-32&)          ' *   CARD NOT INSERTED                   (-32) 
    Public Const PP_DUMBCARD As Short = (-33&)          ' *   DUMB CARD                           (-33)
    Public Const PP_ERRCARD As Short = (-34&)          ' *   CARD READ ERROR                     (-34)
    Public Const PP_INVCMD As Short = (-35&)          ' *   CARD INVALID COMMANDS               (-35)  
#End Region

#Region " Delegates "

    ''' <summary>
    ''' Signature of the cancel test callback that the driver calls while it waits.
    ''' </summary>
    Public Delegate Function delegateTestOperadorCancelKey() As Short
#End Region

#Region " Structures "


    '
    '   SHORT PP_iGetPIN( GetPINStruct* )
    '
    '   GetPIN parameters structure
    '
    Public Structure GetPINStruct
        ''' <summary>
        ''' Managed form of the PIN request. PP_iGetPIN copies it into _GetPINStruct and copies the
        ''' encrypted block back.
        ''' </summary>
        Public iTimeOut As Short     ' in     Operation time out in seconds (0 = indefinite)

        Public pszMsg As String      ' in     Message to be displayed before waiting for key strokes. Max. size is 16 characters.
        ' Default message is "SENHA"

        Public pszPan As String      '        16 - digit Primary Account Number (zero sets default Account)

        Public pszAmount As String   '	zero sets default amount

        Public iMasterKey As Short
        Public pcWorkingKey As String    'working key used o calculate the encrypted PIN block string

        Public pcEncPINBlk As String
    End Structure

    ''' <summary>
    ''' Native layout copied with StructureToPtr, so field order and types must match what
    ''' PPSETIS.DLL expects. iSize carries the marshaled size.
    ''' </summary>
    Private Structure _GetPINStruct
        Public iSize As Short       ' in     Structure size (call sizeof())
        Public iTimeOut As Short    ' in     Operation time out in seconds (0 = indefinite)

        Public pszMsg As IntPtr     ' in     Message to be displayed before waiting for key strokes. Max. size is 16 characters.
        ' Default message is "SENHA"

        <MarshalAs(UnmanagedType.FunctionPtr)> Public piTestCancel As delegateTestOperadorCancelKey
        'Cancel AutoTest() function. The function return shall follow the same codes as  PP_iGetKey()

        Public pszPan As IntPtr      '        16 - digit Primary Account Number (zero sets default Account)

        Public pszAmount As IntPtr   '	zero sets default amount

        Public iMasterKey As Short
        Public uiRuf As Short
        Public pcWorkingKey As IntPtr
        Public pcEncPINBlk As IntPtr
    End Structure
#End Region

#Region " Functions "

    ''------------------------------------------------------------------------
    ''   DLL calls
    ''
    Public Declare Function PP_iOpen Lib "PPSETIS.DLL" () As Short

    Public Declare Function PP_iClose Lib "PPSETIS.DLL" () As Short

    Public Declare Function PP_pszIdentification Lib "PPSETIS.DLL" () As <MarshalAs(UnmanagedType.LPStr)> String

    Public Declare Function PP_iDisplay Lib "PPSETIS.DLL" (<MarshalAs(UnmanagedType.LPStr)> ByVal pszMsg As String) As Short

    Public Declare Function PP_iWaitKey Lib "PPSETIS.DLL" (ByVal iToutSec As Short, <MarshalAs(UnmanagedType.FunctionPtr)> ByVal piTestCancel As delegateTestOperadorCancelKey) As Short

    ''' <summary>
    ''' Private because it takes a raw struct pointer. Callers use the PP_iGetPIN wrapper.
    ''' </summary>
    Private Declare Function _PP_iGetPIN Lib "PPSETIS.DLL" Alias "PP_iGetPIN" (ByVal PtrPINStruct As IntPtr) As Short

    Public Declare Function PP_iMagCardWait Lib "PPSETIS.DLL" (ByVal iToutSec As Short, <MarshalAs(UnmanagedType.FunctionPtr)> ByVal piTestCancel As delegateTestOperadorCancelKey) As Short

    ''' <summary>
    ''' The driver writes track data through pszRdBuff. Callers use the PP_iMagCardRead wrapper,
    ''' which allocates and frees it.
    ''' </summary>
    Private Declare Function _PP_iMagCardRead Lib "PPSETIS.DLL" Alias "PP_iMagCardRead" (ByVal iTrack As Short, ByVal iBuffSize As Short, <Out()> ByVal pszRdBuff As IntPtr) As Short

#End Region

#Region " Functions Wrapper "

    ''' <summary>
    ''' Polls one key without waiting. Returns 1 if the pinpad reports the cancel key and 0
    ''' otherwise. PINPAD passes it to PP_iMagCardWait.
    ''' </summary>
    Public Function PP_iTestOperadorCancelKey() As Short
        If PP_iWaitKey(0, Nothing) = PP_CANCEL Then
            Return 1
        Else
            Return 0
        End If

    End Function

    '
    '   SHORT PP_iGetPIN( GetPINStruct* pstData)
    '
    '   Gets a PIN
    '
    Public Function PP_iGetPIN(ByRef pstData As GetPINStruct) As Short
        ' translate GetPINStruct to _GetPINStruct
        Dim _pstData As _GetPINStruct

        _pstData = New _GetPINStruct()
        ' The driver is told the marshaled size of the native structure, not the managed one.
        _pstData.iSize = Marshal.SizeOf(_pstData)
        _pstData.iTimeOut = pstData.iTimeOut

        _pstData.iMasterKey = pstData.iMasterKey
        ' PIN entry runs with no cancel test callback, so it ends through the pinpad itself or
        ' through iTimeOut.
        _pstData.piTestCancel = Nothing
        _pstData.uiRuf = 0
        ' Each string is copied to unmanaged ANSI memory, and all of these copies are freed after
        ' the call.
        _pstData.pszMsg = Marshal.StringToHGlobalAnsi(pstData.pszMsg)
        _pstData.pszPan = Marshal.StringToHGlobalAnsi(pstData.pszPan)
        _pstData.pszAmount = Marshal.StringToHGlobalAnsi(pstData.pszAmount)
        _pstData.pcWorkingKey = Marshal.StringToHGlobalAnsi(pstData.pcWorkingKey)
        ' Preallocates the output block as 16 characters plus a terminator, giving the driver a
        ' buffer to write the encrypted PIN into. The pointer is read back after the call.
        pstData.pcEncPINBlk = "1234567812345678"
        _pstData.pcEncPINBlk = Marshal.StringToHGlobalAnsi(pstData.pcEncPINBlk)


        ' build pin struct pointer
        Dim PtrPINStruct As IntPtr

        ' The structure is copied once. The driver returns the PIN through the pcEncPINBlk
        ' pointer, which is why the block is read from that pointer and not from a copied-back
        ' structure.
        PtrPINStruct = AllocHGlobal(Marshal.SizeOf(_pstData))
        Marshal.StructureToPtr(_pstData, PtrPINStruct, False)

        ' invoke library
        Dim result As Short = _PP_iGetPIN(PtrPINStruct)

        ' translate _GetPINStruct to GetPINStruct
        pstData.pcEncPINBlk = PtrToStringAnsi(_pstData.pcEncPINBlk)


        ' The encrypted block is already copied into pstData, so its buffer can be released with
        ' the rest.
        FreeHGlobal(_pstData.pszMsg)
        FreeHGlobal(_pstData.pszPan)
        FreeHGlobal(_pstData.pszAmount)
        FreeHGlobal(_pstData.pcWorkingKey)
        FreeHGlobal(_pstData.pcEncPINBlk)
        FreeHGlobal(PtrPINStruct)

        Return result

    End Function


    ''' <summary>
    ''' The unmanaged buffer holds the length of pszRdBuff plus a terminator, so iBuffSize must not
    ''' exceed pszRdBuff.Length. PINPAD passes a 50-character string with size 50. The result is
    ''' read back up to the first null.
    ''' </summary>
    Public Function PP_iMagCardRead(ByVal iTrack As Short, ByVal iBuffSize As Short, ByRef pszRdBuff As String) As Short

        ' translate string to IntPtr
        Dim result As Short, PtrpszRdBuff As IntPtr

        PtrpszRdBuff = StringToHGlobalAnsi(pszRdBuff)

        ' invoke library
        result = _PP_iMagCardRead(iTrack, iBuffSize, PtrpszRdBuff)

        ' translate back ouput parameters
        pszRdBuff = PtrToStringAnsi(PtrpszRdBuff)

        ' free memory
        FreeHGlobal(PtrpszRdBuff)

        Return result

    End Function


#End Region

End Module
