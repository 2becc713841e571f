/*
 * Wraps the native cache functions in XtraCache.dll for managed callers through P/Invoke. The
 * class holds no state of its own. Init, SetCacheConfig and Close each trace their entry and call
 * one native function. Each turns a -1 result into false and treats any other value as success, so
 * callers only see a bool and the trace log carries the detail.
 */
using System;
using System.Runtime.InteropServices;

namespace CallaLio
{
    public class CCache
    {
        /// <summary>
        /// The DLL is loaded on the first call into one of these externs, so a missing library
        /// shows up then as a DllNotFoundException, not at construction.
        /// </summary>
        [DllImport("XtraCache.dll")]
        static extern Int32 XCInit() ;

        [DllImport("XtraCache.dll")]
        static extern unsafe Int32 XCGetCacheConfig(UInt32* pulCurrentSizeKB, UInt32* pulPeakSizeKB, UInt32* pulMinimumWorkingSetKB, UInt32* pulMaximumWorkingSetKB) ;

        [DllImport("XtraCache.dll")]
        static extern Int32 XCSetCacheConfig(UInt32 ulMinimumWorkingSetKB, UInt32 ulMaximumWorkingSetKB) ;

        [DllImport("XtraCache.dll")]
        static extern Int32 XCClose() ;

        /// <summary>
        /// ye olde ctor.
        /// </summary>
        public CCache()
        {
            System.Diagnostics.Trace.WriteLine("[] CCache::CCache()") ;
        }

        /// <summary>
        /// Initializes ye olde pinvokes.
        /// </summary>
        /// <returns>true if all goes well. else false (and you're screwed, actually).</returns>
        public bool Init()
        {
			System.Diagnostics.Trace.WriteLine("[] CCache::Init()") ;

			if( XCInit() == -1 )
            {
                System.Diagnostics.Trace.WriteLine("[] CCache::Init() - ERROR : XCInit() == -1") ;
                return false ;
            }

            return true ;
        }

        public bool SetCacheConfig(UInt32 MinimumWorkingSetKB, UInt32 MaximumWorkingSetKB)
        {
			System.Diagnostics.Trace.WriteLine("[] CCache::SetCacheConfig()") ;

			// Both sizes go to the native side unchanged, in kilobytes, and nothing here checks
			// that the minimum does not exceed the maximum.
			if( XCSetCacheConfig(MinimumWorkingSetKB, MaximumWorkingSetKB) == -1 )
			{
				System.Diagnostics.Trace.WriteLine("[] CCache::SetCacheConfig() - ERROR : XCSetCacheConfig(...) == -1") ;
				return false ;
			}

			return true ;
        }

        public bool Close()
        {
            System.Diagnostics.Trace.WriteLine("[] CCache::Close()") ;

			if( XCClose() == -1 )
			{
				System.Diagnostics.Trace.WriteLine("[] CCache::Close() - ERROR : XCClose() == -1") ;
				return false ;
			}

			return true ;
        }
    }
}
