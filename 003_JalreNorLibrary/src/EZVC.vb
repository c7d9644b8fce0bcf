Imports System.Runtime.InteropServices

''' <summary>
''' These are entry points of BELTEVAN.dll using the C calling convention; the empty bodies are filled in
''' by DllImport. The comarea is passed ByRef so the library writes EVStatus and FilErrNum back into
''' the caller's structure.
''' </summary>
Public Class EZVC

    '''*****************************************************************************/
    ''' *									          */
    ''' *  Function name  : VOPENFORMF(&EVComarea,formfile)                         */
    ''' *                                                                           */
    ''' *  Function       : open formfile                                           */
    ''' *                                                                           */
    ''' *  Interface      : Shell	                                              */
    ''' *  Language       : C		                                              */
    ''' *  System         : VPLUS 		                                      */
    ''' *                                                                           */
    ''' *  Options        :                                                         */
    ''' * 	--- EVcomarea ---							  */
    ''' *	(in)	short	AreaLength					  */
    ''' *	(in)	short	Mode    : DON'T CARE				  */
    ''' *	(in)	short	CF_NumLines : number of lines in formfile	  */
    ''' *	(out)	short	EVStatus : GOOD_VSTATUS, BAD_OPEN_STATUS, 	  */
    ''' *				   CF_UNAVAIL			  */
    ''' *	(in)	char	CFName[MAX_FORMNAME_LENGTH] : name of form	  */
    ''' *	(out)	short	FilErrNum : file error number			  */
    ''' * 	--- END EVComarea ---					  */
    ''' *									  */
    ''' *//***************************************************************************/
    <DllImport("BELTEVAN.dll", CallingConvention:=CallingConvention.Cdecl)> _
    Public Shared Sub VOPENFORMF(ByRef EVComarea As BELTEVAN_VPLUS_COMAREA, <MarshalAs(UnmanagedType.LPStr)> ByVal formfile As String)

    End Sub


    '''*****************************************************************************/
    ''' *								                  */
    ''' *  Function name  : VCLOSEFORMF(&EVComarea)			          */
    ''' *									  */
    ''' *  Function       : close the formfile				  */
    ''' *									  */
    ''' *  Interface      : Shell					          */
    ''' *  Language       : C						  */
    ''' *  System         : VPLUS					          */
    ''' *									  */
    ''' *  Options        :							  */
    ''' * 	--- EVcomarea ---						  */
    ''' *	(in)	short	AreaLength				  	  */
    ''' *	(in)	short	Mode : DON'T CARE			  	  */
    ''' *	(in)	short	CF_NumLines : DON'T CARE 		  	  */
    ''' *	(out)	short	EVStatus					  */
    ''' *	(in)	char	CFname : DON'T_CARE	 		  	  */
    ''' *   (in)   short FilErrNum 	                                  */
    ''' * 	--- END EVComarea ---					  */
    ''' *									  */
    ''' *//***************************************************************************/
    <DllImport("BELTEVAN.dll", CallingConvention:=CallingConvention.Cdecl)> _
    Public Shared Sub VCLOSEFORMF(ByRef EVComarea As BELTEVAN_VPLUS_COMAREA)
    End Sub


    '''*****************************************************************************/
    ''' *								                  */
    ''' *  Function name  : EZVALIDATEFIELD(&EVComArea,ProcessingSpec)             */
    ''' *									  */
    ''' *  Function       : parse the processing spec and validate for field        */
    ''' *									  */
    ''' *  Interface      : Shell			                          */
    ''' *  Language       : C						  */
    ''' *  System         : VPLUS 					          */
    ''' *									  */
    ''' *  Options        :							  */
    ''' * 	--- EVcomarea ---						  */
    ''' *	(in)	short	AreaLength				  	  */
    ''' *   (in     short   Mode : in or out                                  */
    ''' *	(in)	short	CF_NumLines :				  	  */
    ''' *	(out)	short	EVStatus					  */
    ''' *	(in)	char	CFname [MAX_FORMNAME_LENGTH] 		  	  */
    ''' *   (in)   short FilErrNum 	                                  */
    ''' * 	--- END EVComarea ---					  */
    ''' *    input - Processing Spec in Text
    ''' *    output - same fields in the com area updated along with error message
    ''' *									  */
    ''' *//***************************************************************************/

    <DllImport("BELTEVAN.dll", CallingConvention:=CallingConvention.Cdecl)> _
    Public Shared Sub EZVALIDATEFIELD( _
    ByRef EVComarea As BELTEVAN_VPLUS_COMAREA, _
    ByVal ProcessingSpec As String, _
    ByVal ProcessingSpecLen As Integer, _
    ByRef ErrLine As Integer, _
    ByRef ErrPosition As Integer)
    End Sub


    '''*****************************************************************************/
    ''' *								                  */
    ''' *  Function name  : EZVALIDATEFORM(&EVComArea,Buffer)                       */
    ''' *									  */
    ''' *  Function       : parse all the fields in the buffer and validate them    */
    ''' *									  */
    ''' *  Interface      : Shell			                          */
    ''' *  Language       : C						  */
    ''' *  System         : VPLUS 					          */
    ''' *									  */
    ''' *  Options        :							  */
    ''' * *	(in)	short	FormNumber  				  	  */
    ''' *	(in)	short	FieldNumber   				  	  */
    ''' *	(in)	short	LastFieldIndex 				  	  */
    ''' *	(out)	short	ErrorLine	  				  */
    ''' *   (out)   short	ErrorPosition			  	          */
    ''' *	(in)	char	CFname [MAX_FORMNAME_LENGTH] 		  	  */
    ''' *   (in)   short FilErrNum 	           and the   requested Field   */
    ''' * 	--- END EVComarea ---					  */
    ''' *    input - Buffer of fields
    ''' *    output - same fields in the buffer updated or...
    ''' *             Error Line # and the Error Postion in the command window    */
    ''' *									  */
    ''' *//***************************************************************************/

    <DllImport("BELTEVAN.dll", CallingConvention:=CallingConvention.Cdecl)> _
    Public Shared Sub EZVALIDATEFORM( _
    ByRef EVComarea As BELTEVAN_VPLUS_COMAREA, _
    ByRef FormNum As Integer, _
    ByRef FieldNum As Integer, _
    ByRef ErrLine As Integer, _
    ByRef ErrPosition As Integer)

    End Sub


    ''' <summary>
    ''' The caller supplies a byte buffer and its capacity in VersionLength. The library writes the
    ''' text into the buffer and the used length back into VersionLength. A byte array is blittable
    ''' and pinned during the call, so these writes are visible to the caller even though it is
    ''' passed ByVal.
    ''' </summary>
    <DllImport("BELTEVAN.dll", CallingConvention:=CallingConvention.Cdecl)> _
    Public Shared Sub library_version( _
    ByVal VersionFormat As Integer, _
    ByVal Version() As Byte, _
    ByRef VersionLength As Integer)
    End Sub

    ''' <summary>
    ''' This reads the message for the status in the comarea into the buffer. ErrorMessageLen gives
    ''' the buffer's capacity, and the count of bytes written comes back in ErrorMessageActualLen.
    ''' </summary>
    <DllImport("BELTEVAN.dll", CallingConvention:=CallingConvention.Cdecl)> _
    Public Shared Sub VERRMSG( _
    ByRef EVComarea As BELTEVAN_VPLUS_COMAREA, _
    ByVal ByteErrorMessage() As Byte, _
    ByRef ErrorMessageLen As Integer, _
    ByRef ErrorMessageActualLen As Integer)
    End Sub

End Class
