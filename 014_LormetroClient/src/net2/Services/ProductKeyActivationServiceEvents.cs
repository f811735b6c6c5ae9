/*
 * Pairs each asynchronous call with a handler delegate and an argument class; each class passes
 * the exception, cancel flag and caller's state to AsyncCompletedEventArgs, which a handler reads
 * as Error, Cancelled and UserState.
 */
using System;
using System.ComponentModel;
using Lormetro.Core;

namespace Lormetro.Client.net2.Services
{
    // The completion events of the asynchronous calls of ProductKeyActivationService.

    public delegate void ActivateKeyCompletedEventHandler(object sender, ActivateKeyCompletedEventArgs e);

    public delegate void RegisterCustomerAndGenerateTrialCompletedEventHandler(object sender, RegisterCustomerAndGenerateTrialCompletedEventArgs e);

    public delegate void RegisterCustomerAndGenerateTrial2CompletedEventHandler(object sender, RegisterCustomerAndGenerateTrial2CompletedEventArgs e);

    public class ActivateKeyCompletedEventArgs : AsyncCompletedEventArgs
    {
        /// <summary>
        /// Internal, so handlers in other assemblies receive these arguments but cannot create
        /// them.
        /// </summary>
        internal ActivateKeyCompletedEventArgs(object[] results, Exception exception, bool cancelled, object userState)
            : base(exception, cancelled, userState)
        {
        }
    }

    public class RegisterCustomerAndGenerateTrialCompletedEventArgs : AsyncCompletedEventArgs
    {
        internal RegisterCustomerAndGenerateTrialCompletedEventArgs(object[] results, Exception exception, bool cancelled, object userState)
            : base(exception, cancelled, userState)
        {
        }
    }

    /// <summary>
    /// As with the other two classes, a handler checks Error and Cancelled first, since a failed or
    /// cancelled call has no outcome to use.
    /// </summary>
    public class RegisterCustomerAndGenerateTrial2CompletedEventArgs : AsyncCompletedEventArgs
    {
        internal RegisterCustomerAndGenerateTrial2CompletedEventArgs(object[] results, Exception exception, bool cancelled, object userState)
            : base(exception, cancelled, userState)
        {
        }
    }
}
