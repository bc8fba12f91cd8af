/*
 * Mirrors the Windows MessageBox style flags and return codes as enums. Style values are combined
 * with bitwise OR, one per group, and each group is read back with its mask: YesNo | Warning |
 * DefaultButton2 gives 0x134, and 0x134 & IconMask gives 0x30, which is Warning.
 */
using System;

namespace i2.Notebook.Internal.Win32
{
  /** <summary>Flags to be passed to Window's MessageBox function</summary> */
      internal enum MessageBoxFlags: int {
        //button mask
        OK = 0,
        OKCancel = 0x00000001,
        AbortRetryIgnore = 0x00000002,
        YesNoCancel = 0x00000003,
        YesNo = 0x00000004,
        RetryCancel = 0x00000005,
        CancelTryContinue = 0x00000006,

        //Icon Mask
        Error = 0x00000010,
        /// <summary>
        /// Setting the attribute's error flag to true makes any use of Question a compile-time
        /// error rather than a warning.
        /// </summary>
        [Obsolete("Provided only for compatibility with 16-bit Windows applications.", true)]
        Question = 0x00000020,
        Warning = 0x00000030,
        Information = 0x00000040,
        UserIcon = 0x00000080,        

        //Default Button
        DefaultButton1 = 0x00000000,
        DefaultButton2 = 0x00000100,
        DefaultButton3 = 0x00000200,
        DefaultButton4 = 0x00000300,
        
        //Modal
        ApplicationModal = 0x00000000,
        SystemModal = 0x00001000,
        TaskModal = 0x00002000, 

        //Misc
        Help = 0x00004000,
        NoFocus = 0x00008000,
        SetForeground = 0x00010000,
        DefaultDesktopOnly = 0x00020000,
        TopMost = 0x00040000,
        Right = 0x00080000,
        RightToLeft = 0x00100000,
        ServiceNotification = 0x00200000,
        //Masks and value limits
        ButtonMask = 0x0000000f,
        IconMask = 0x000000f0,
        DefaultButtonMask = 0x00000f00,
        ModalMask = 0x00003000,
        MiscMask = 0x0000c000,      
    }      
 
  /** <summary>Results to be passed from Window's MessageBox function</summary> */
  internal enum MessageBoxResult : int {
        OK = 1,
        Cancel = 2,
        Abort = 3,
        Retry = 4,
        Ignore = 5,
        Yes = 6,
        No = 7,
        Close = 8,
        Help = 9,
        TryAgain = 10,
        Continue = 11
    }
}
