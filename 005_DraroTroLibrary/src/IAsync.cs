/*
 * Declares a COM-visible contract for background work that reports progress, errors and completion
 * through three events.
 */
using System;
using System.Runtime.InteropServices;

namespace DraroTro.Library
{
    [ComVisible(true)]
    public interface IAsync
    {
        [method: ComVisible(true)]
        event EventHandler<OperationCompleteEventArgs> OperationComplete;

        [method: ComVisible(true)]
        event EventHandler<ProgressEventArgs> OnProgress;

        [method: ComVisible(true)]
        event EventHandler<ExceptionEventArgs> OnError;

        /// <summary>
        /// Read-only, so callers can check the state while only the implementer changes it.
        /// </summary>
        [ComVisible(true)]
        bool IsRunning
        {
            [ComVisible(true)]
            get;
        }
    }
}
