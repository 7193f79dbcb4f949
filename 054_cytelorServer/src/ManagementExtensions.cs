/*
 * Runs a management-callback action on a background task so the caller is not blocked. If the
 * action throws, the exception is dropped and onError, when set, receives the callback instead.
 */
using cytelor.ManagementContract;
using System;
using System.ServiceModel;
using System.Threading.Tasks;

namespace cytelor.Server {
    public static class ManagementExtensions {

        public static Action<IManagementCallback> onError;

        public static void CallbackSafe(this IManagementCallback callback, Action<IManagementCallback> action) {
            Task.Factory.StartNew(() => {
                try {
                    action(callback);
                } catch(Exception) {
                    if(onError != null) onError(callback);
                }
            });
        }
    }
}
