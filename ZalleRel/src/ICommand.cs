/*
 * Each command runs with the full argument array and reports success.
 */
using System;

namespace ZalleRel {
    internal interface ICommand {
        Boolean Execute(String[] args);
    }
}
