/*
 * Groups the global-variable calls of ServerMethods: each method passes its name, index, value or
 * prefix unchanged to the matching GlobalVariable* or GlobalVariables* call and returns that
 * call's result.
 */
using System;
using MetaTraderApi.Internal;

// ReSharper disable InconsistentNaming
// ReSharper disable CheckNamespace
namespace MetaTraderApi
{
    public class GlobalVariableGroup
    {
        readonly ServerMethods MtServer;

        internal GlobalVariableGroup(ServerMethods mtServer) { MtServer = mtServer; }

        public bool Check(string name)
        {
            return MtServer.GlobalVariableCheck(name);
        }

        public bool Del(string name)
        {
            return MtServer.GlobalVariableDel(name);
        }

        public double Get(string name)
        {
            return MtServer.GlobalVariableGet(name);
        }

        public string Name(int index)
        {
            return MtServer.GlobalVariableName(index);
        }

        /// <summary>
        /// Set returns the DateTime from the server call, not a bool like Del.
        /// </summary>
        public DateTime Set(string name, double value)
        {
            return MtServer.GlobalVariableSet(name, value);
        }

        /// <summary>
        /// value is the new value and check_value is the comparison value, and they reach the
        /// server in that order; swapping the two doubles would still compile.
        /// </summary>
        public bool SetOnCondition(string name, double value, double check_value)
        {
            return MtServer.GlobalVariableSetOnCondition(name, value, check_value);
        }

        public int DeleteAll(string prefix_name)
        {
            return MtServer.GlobalVariablesDeleteAll(prefix_name);
        }

        public int Total()
        {
            return MtServer.GlobalVariablesTotal();
        }
    }
}
