/*
 * Runs a delegate on a thread-pool task after a delay by polling the elapsed time and a
 * cancellation token instead of using a timer.
 */
using System;
using System.Threading;
using System.Threading.Tasks;

namespace TeltaZo {
    public static class TaskUti {
        /// <summary>
        /// 설정된 시간 후에 delegate 실행 
        /// </summary>
        public static void ExecuteAfter(Action action, TimeSpan delay, CancellationToken cancellationToken) {
            var startDate = DateTime.Now;
            Action subAction = () => {
                // The wait polls every 500 ms, so the end of the delay or a cancel is noticed up
                // to half a second late: a 1.2 s delay fires after about 1.5 s.
                while (DateTime.Now - startDate < delay && cancellationToken.IsCancellationRequested == false)
                    Thread.Sleep(500);
                // A cancel during the wait skips the action entirely.
                if (cancellationToken.IsCancellationRequested == false)
                    action();
            };
            var task = Task.Run(subAction);
        }
        public static void ExecuteAfter(Action action, TimeSpan delay) {
            ExecuteAfter(action, delay, CancellationToken.None);
        }
    }
}
