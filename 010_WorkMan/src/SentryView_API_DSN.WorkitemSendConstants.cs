#pragma warning disable CS1591, CS0108, CS0114

namespace WorkMan
{
    using System;
    using System.Runtime.InteropServices;
    using System.Runtime.InteropServices.CustomMarshalers;
    using System.Runtime.CompilerServices;
    using System.Runtime.Versioning;

    /// <summary>
    /// You may specify more than one option for the Send method, separating the options with a plus
    /// sign (+); for example, "retain+return".
    /// </summary>
    [Guid("14326FE8-3E4F-11D4-BA40-00C04F3DF09B")]
    public enum WorkitemSendConstants
    {
        // Constants
        wmSendOptionsToDefault = 1,

        /// <summary>
        /// Each value is a distinct power of two, so flags can be OR-ed; for example Return plus
        /// Retain gives 2 | 8 = 10.
        /// </summary>
        wmSendOptionsReturn = 2,

        wmSendOptionsToQueues = 4,

        wmSendOptionsRetain = 8
    }
}

#pragma warning restore CS1591, CS0108, CS0114
