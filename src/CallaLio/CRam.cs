/*
 * Exposes the native memory-freeing routines in XtraRam.dll as managed methods. BeginFreeRamThread
 * and FreeRamBySize report a native -1 as false and anything else as true. SetThreadPriority
 * forwards its value and returns nothing, so a failure there is not visible to the caller.
 */
using System;
using System.Runtime.InteropServices;

namespace CallaLio
{
    /// <summary>
    /// memory management for xbox app lib.
    /// </summary>
    public class CRam
    {
  	    [DllImport("XtraRam.dll")]
	    static extern int XRBeginFreeRamThread() ;

	    [DllImport("XtraRam.dll")]
	    static extern int XRFreeRamBySize(UInt32 dwSize, UInt32 dwTimes) ;

	    [DllImport("XtraRam.dll")]
	    static extern void XRSetThreadPriority(int nPriority) ;

        /// <summary>
        /// Priority values for SetThreadPriority, which does not check its argument against them.
        /// </summary>
        public const int THREAD_PRIORITY_IDLE          = -15 ;
        public const int THREAD_PRIORITY_LOWEST        = -2 ;
        public const int THREAD_PRIORITY_BELOW_NORMAL  = -1 ;
        public const int THREAD_PRIORITY_NORMAL        = 0 ;

        public CRam()
        {
            System.Diagnostics.Trace.WriteLine("[] CRam::CRam()") ;
        }

		public bool BeginFreeRamThread()
		{
			System.Diagnostics.Trace.WriteLine("[] CRam::BeginFreeRamThread()") ;

			if( XRBeginFreeRamThread() == -1 )
			{
				System.Diagnostics.Trace.WriteLine("[] CRam::BeginFreeRamThread() - ERROR : XRBeginFreeRamThread() == false") ;
				return false ;
			}

			return true ;
		}

		public bool FreeRamBySize(int dwSize, int dwTimes)
		{
			System.Diagnostics.Trace.WriteLine("[] CRam::FreeRamBySize()") ;

			// Convert.ToUInt32 throws OverflowException for a negative argument, so
			// FreeRamBySize(-1, 1) fails with an exception before the native call instead of
			// returning false.
			if( XRFreeRamBySize(Convert.ToUInt32(dwSize), Convert.ToUInt32(dwTimes)) == -1 )
			{
				System.Diagnostics.Trace.WriteLine("[] CRam::FreeRamBySize() - ERROR : XRFreeRamBySize() == false") ;
				return false ;
			}

			return true ;
		}

		public void SetThreadPriority(int nPriority)
		{
			System.Diagnostics.Trace.WriteLine("[] CRam::SetThreadPriority()") ;

			XRSetThreadPriority(nPriority) ;
		}
    }
}
