/*
 * Five priority levels, numbered 1 for lowest to 5 for highest.
 */
using System.Threading;


namespace Control
{
    public enum ThreadPriority
    {
        PRIORITY_LOWEST =  1,
        PRIORITY_LOWER  =  2,
        PRIORITY_NORMAL =  3,
        PRIORITY_HIGHER =  4,
        PRIORITY_HIGHEST = 5
    }
}
