/*
 * A named unit of work: run() executes it, getName() identifies it.
 */
using System;

namespace FEAPI
{
    public interface ITask
    {
        void run();
        String getName();
    }
}
