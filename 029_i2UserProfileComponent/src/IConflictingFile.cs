/*
 * COM-visible read-only view of one conflict: a store-area path and a user-area path.
 */
using System;
using System.Runtime.InteropServices;

namespace i2UserProfileComponent
{
    [Guid("69354C3E-E7E2-4378-B534-6B9D771712E9")]
    [ComVisible(true)]
    public interface IConflictingFile
    {
        string StoreAreaFile { get;}
        string UserAreaFile { get;}
    }
}
