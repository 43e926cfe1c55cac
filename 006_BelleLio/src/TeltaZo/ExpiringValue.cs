/*
 * Holds a value that reverts to a fallback once a sliding time window passes with no keep-alive.
 * Validity is worked out on each check from the last keep-alive time plus the window length, and
 * no timer runs. When an expired value is read or force-expired, the stored value is disposed if
 * it is IDisposable and differs from the fallback, and then it is replaced by the fallback.
 */
using System;

namespace TeltaZo
{
    /// <summary>
    ///     超时存储容器
    /// </summary>
    public class ExpiringValue<T>
    {
        //默认该时间未取或Set将使缓存清空。要问为什么，请自问活跃窗口是什么东西。
        private T mNullValue;
        private T mValue;
        private DateTime mKeepAliveTime;
        private TimeSpan mExpiringTime;
        private bool mAutoKeepAlive;

        /// <summary>
        /// A zero window becomes ten seconds. The keep-alive time starts at DateTime.MinValue, so
        /// this instance stays expired until the first set.
        /// </summary>
        public ExpiringValue(T nullValue = default(T), TimeSpan expiringTime = default(TimeSpan), bool autoKeepAlive = true)
        {
            if (expiringTime == default(TimeSpan))
            {
                expiringTime = TimeSpan.FromSeconds(10);
            }

            mValue = nullValue;
            mNullValue = nullValue;
            mExpiringTime = expiringTime;
            mAutoKeepAlive = autoKeepAlive;
            mKeepAliveTime = DateTime.MinValue;
        }

        public ExpiringValue(T value, T nullValue, TimeSpan expiringTime = default(TimeSpan), bool autoKeepAlive = true)
        {
            if (expiringTime == default(TimeSpan))
            {
                expiringTime = TimeSpan.FromSeconds(10);
            }

            mValue = value;
            mNullValue = nullValue;
            mExpiringTime = expiringTime;
            mAutoKeepAlive = autoKeepAlive;
            mKeepAliveTime = DateTime.Now;
        }

        public bool IsNull()
        {
            return !isValid;
        }

        /// <summary>
        /// With a ten-second window and a set at t=0, a read at t=9 with auto keep-alive moves the
        /// deadline to t=19. Without auto keep-alive, a read at t=11 returns the fallback.
        /// </summary>
        public bool isValid => mKeepAliveTime + mExpiringTime >= DateTime.Now;

        //更新保活时间
        public void KeepLive()
        {
            mKeepAliveTime = DateTime.Now;
        }

        public void ForceExpire()
        {
            resetValue();
            mKeepAliveTime = DateTime.MinValue;
        }

        private void resetValue()
        {
            // A null stored value makes the comparison null and is skipped. A value equal to the
            // fallback is also skipped, because the fallback must stay usable after the reset.
            var same = mValue?.Equals(mNullValue);
            if (same == false)
            {
                var d2 = mValue as IDisposable;
                if (d2 != null)
                {
                    d2.Dispose();
                }
            }

            mValue = mNullValue;
        }

        public T value
        {
            get
            {
                if (!isValid)
                {
                    resetValue();
                    return mNullValue;
                }

                if (mAutoKeepAlive)
                {
                    KeepLive();
                }

                return mValue;
            }
            set
            {
                KeepLive();
                mValue = value;
            }
        }


        public static implicit operator T(ExpiringValue<T> ev)
        {
            return ev.value;
        }
    }
}
