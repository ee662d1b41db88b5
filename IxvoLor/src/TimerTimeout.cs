/*
 * Stores one DateTime: Reset sets it to local now, Expire sets it to DateTime.MaxValue, and
 * Current returns it.
 */
using System;

namespace IxvoLor
{
    public class TimerTimeout : ITimer
    {

        DateTime _timer;
        public TimerTimeout(DateTime timer)
        {
            _timer = timer;
        }
        public DateTime Current()
        {
            return _timer;
        }

        public void Reset()
        {
            _timer = DateTime.Now;

        }

        public void Expire()
        {
            // No real clock time is later than this value.
            _timer = DateTime.MaxValue;

        }

    }
}
