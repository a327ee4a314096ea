/*
 * Extension helpers that run a delegate on the thread that owns a Windows Forms control, calling
 * it directly when already on that thread and marshalling it otherwise. The variants differ in how
 * they wait. SafeInvoke posts with BeginInvoke and blocks up to a timeout, SafeInvokeAsync posts
 * without waiting, SafeInvokeOn hands a blocking Invoke to a thread-pool task or calls Invoke for
 * a value, and SafeInvokeMin calls Invoke with no guards. The guarded variants return early, or
 * return a caller-supplied default, when the control is null or disposed, and absorb
 * disposal-related exceptions raised while a form closes.
 */
using System;
using System.Threading.Tasks;
using System.Windows.Forms;

namespace ObvaLio.Helpers
{
    /// <summary>
    /// Extensions sûres pour les contrôles Windows Forms
    /// </summary>
    public static class ControlExtensions
    {
        /// <summary>
        /// Invoke asynchrone sûr avec gestion des exceptions
        /// </summary>
        public static void SafeInvoke(this Control control, Action action,
            int timeoutMs = 10000, bool logErrors = false, string operationName = null)
        {
            // A control that is closing gets no work: the action is dropped rather than queued.
            if (control == null || control.IsDisposed || control.Disposing)
                return;

            // The name only feeds the timeout message; by default it is the name of the delegate's
            // target method.
            if (operationName == null)
                operationName = action.Method.Name;

            try
            {
                if (control.InvokeRequired)
                {
                    // BeginInvoke queues the action on the UI thread and returns at once, so the
                    // wait below can be bounded; with the default of 10000 the caller blocks at
                    // most ten seconds.
                    var result = control.BeginInvoke(action);

                    // Avec timeout pour éviter les deadlocks
                    if (!result.AsyncWaitHandle.WaitOne(timeoutMs))
                    {
                        // Thrown inside the try so it reaches the TimeoutException clause, which
                        // rethrows it; without that clause the general catch at the end would
                        // swallow it and the caller would never see the timeout.
                        throw new TimeoutException($"L'opération '{operationName}' a dépassé {timeoutMs}ms");
                    }

                    // EndInvoke completes the call and rethrows on this thread any exception the
                    // action raised on the UI thread, where the handlers below deal with it.
                    control.EndInvoke(result);
                }
                else
                {
                    action();
                }
            }
            catch (ObjectDisposedException)
            {
                // Normal lors de la fermeture, ignorer silencieusement
            }
            catch (InvalidOperationException)
            {
                // Le contrôle est en train de se fermer, ignorer
            }
            catch (TimeoutException)
            {
                // Timeout : relancer
                throw;
            }
            catch (Exception)
            {
            }
        }

        /// <summary>
        /// Invoke asynchrone sans attente (fire and forget)
        /// </summary>
        public static void SafeInvokeAsync(this Control control, Action action)
        {
            // BeginInvoke needs a created window handle, so a control that is null or has no
            // handle yet gets nothing queued.
            if ((control?.IsDisposed ?? true) || !control.IsHandleCreated)
                return;

            try
            {
                if (control.InvokeRequired)
                {
                    // The wrapper runs later on the UI thread, and the control may be disposed
                    // between posting and running, hence the second check; errors there are
                    // dropped because no caller waits for them.
                    control.BeginInvoke(new Action(() =>
                    {
                        try
                        {
                            if (!control.IsDisposed)
                                action();
                        }
                        catch (Exception)
                        {
                            // Ignorer les erreurs dans l'action asynchrone
                        }
                    }));
                }
                else
                {
                    // On the owning thread the action runs synchronously, so this path completes
                    // before returning.
                    action();
                }
            }
            catch (Exception)
            {
                // Ignorer
            }
        }

        /// <summary>
        /// Invoke sûr avec retour de valeur et gestion d'erreurs
        /// </summary>
        public static T SafeInvoke<T>(this Control control, Func<T> func,
            T defaultValue = default(T), int timeoutMs = 10000, bool logErrors = false, string operationName = null)
        {
            if (control == null || control.IsDisposed || control.Disposing)
                return defaultValue;

            if (operationName == null)
                operationName = func.Method.Name;

            try
            {
                if (control.InvokeRequired)
                {
                    var result = control.BeginInvoke(func);

                    if (!result.AsyncWaitHandle.WaitOne(timeoutMs))
                    {
                        throw new TimeoutException($"L'opération '{operationName}' a dépassé {timeoutMs}ms");
                    }

                    // EndInvoke returns object and the cast recovers T; for example, a Func<int>
                    // yielding 5 comes back boxed and is unboxed to 5.
                    return (T)control.EndInvoke(result);
                }
                else
                {
                    return func();
                }
            }
            catch (ObjectDisposedException)
            {
                // Closing-related failures, like any other error below, map to defaultValue; only
                // the timeout reaches the caller.
                return defaultValue;
            }
            catch (InvalidOperationException)
            {
                return defaultValue;
            }
            catch (TimeoutException)
            {
                // Timeout : relancer
                throw;
            }
            catch (Exception)
            {
                return defaultValue;
            }
        }

        /// <summary>
        /// Versions avec InvokeOn
        /// </summary>
        public static void SafeInvokeOn(Control control, Action action)
        {
            if (control == null || control.IsDisposed || action == null)
                return;

            if (control.InvokeRequired)
            {
                // Task.Run moves the blocking Invoke onto a pool thread so the caller returns
                // immediately; completion of the action is not reported back.
                Task.Run(() =>
                {
                    try
                    {
                        // Checked again inside the task because the control may close before the
                        // pool thread runs.
                        if (!control.IsDisposed && control.IsHandleCreated)
                            control.Invoke(action);
                    }
                    catch (ObjectDisposedException) { }
                    catch (InvalidOperationException) { }
                });
            }
            else
            {
                try
                {
                    action();
                }
                catch (ObjectDisposedException) { }
                catch (InvalidOperationException) { }
            }
        }

        public static T SafeInvokeOn<T>(Control control, Func<T> func, T defaultValue = default(T))
        {
            if (control == null || control.IsDisposed || func == null)
                return defaultValue;

            try
            {
                if (control.InvokeRequired)
                {
                    // When marshalling is needed but the handle does not exist yet, nothing runs
                    // and execution falls through to defaultValue.
                    if (!control.IsDisposed && control.IsHandleCreated)
                    {
                        // Invoke blocks this thread until the UI thread has run func, so the UI
                        // thread must be processing messages for this to return.
                        return (T)control.Invoke(func);
                    }
                }
                else
                {
                    return func();
                }
            }
            catch (ObjectDisposedException) { }
            catch (InvalidOperationException) { }

            return defaultValue;
        }

        /// <summary>
        /// Version synchrone (déconseillée sauf cas critiques)
        /// </summary>
        public static void SafeInvokeMin(this Control control, Action action)
        {
            // There are no null, disposal or handle checks, so exceptions from Invoke or from the
            // action reach the caller unchanged.
            if (control.InvokeRequired)
            {
                control.Invoke(action);
            }
            else
            {
                action();
            }
        }

        /// <summary>
        /// Version synchrone avec retour (déconseillée sauf cas critiques)
        /// </summary>
        public static T SafeInvokeMin<T>(this Control control, Func<T> func)
        {
            if (control.InvokeRequired)
            {
                // Invoke blocks until func has run on the UI thread and returns its result as
                // object, which is cast back to T.
                return (T)control.Invoke(func);
            }
            else
            {
                return func();
            }
        }
    }
}
