/*
 * Holds an error code reported by the MetaTrader terminal, optionally with the ticket of the trade
 * involved, and stamps it with the local time at which the object is built. The constructor sets
 * all three values once, and the class exposes them only through get-only properties, so an
 * instance does not change after construction. Message turns the code into text on every read by
 * looking it up in a fixed switch. Codes without a case fall back to a generic message that embeds
 * the number.
 */
using System;

namespace GARRATOR.Base
{
    /// <summary>
    /// Defines an error issued by the MetaTrader terminal.
    /// </summary>
    public class MT4Error
    {
        /// <summary>
        /// Stored exactly as passed, with no range check, so any int is kept, including negatives.
        /// Message handles values it does not know.
        /// </summary>
        private int m_Code;
        /// <summary>
        /// Holds 0 when no trade was given, because the constructor's optional parameter defaults
        /// to 0. A caller that passes 0 explicitly cannot be told apart from one that omitted it.
        /// </summary>
        private int m_Ticket;
        /// <summary>
        /// Taken from DateTime.Now, so it is local time and records when this object was created.
        /// That is not necessarily the moment the terminal raised the error.
        /// </summary>
        private DateTime m_CreationDateTime;

        /// <summary>
        /// Gets the error code.
        /// </summary>
        public int Code 
        { 
            // The property has no setter, and only the constructor assigns the field, so the code
            // stays the same for the object's whole lifetime.
            get 
            {
                return m_Code; 
            } 
        }

        /// <summary>
        /// Gets the ticket representing the trade that triggered the error, or 0 if omitted during construction.
        /// </summary>
        public int Ticket 
        {
            // Reads back the stored ticket, which is 0 when none was supplied.
            get
            {
                return m_Ticket;
            }
        }

        /// <summary>
        /// Gets the date and time at which the error occured and was recorded.
        /// </summary>
        public DateTime CreationDateTime 
        {
            // Returns the construction-time stamp and is not refreshed on later reads.
            get
            {
                return m_CreationDateTime;
            }
        }

        /// <summary>
        /// Gets the human readable error message.
        /// </summary>
        public string Message
        {
            get
            {
                // The text is rebuilt on every access rather than cached. This is cheap because
                // the lookup is a single switch on an int.
                switch (this.Code)
                {
                    // Codes 0, 1 and 4000 all produce text saying no error was returned. A caller
                    // deciding success from Message alone would therefore treat all three as
                    // success, so logic should test Code instead.
                    case 0   : return("No error returned.");
                    case 1   : return("No error returned, but the result is unknown.");
                    case 2   : return("Common error.");
                    case 3   : return("Invalid trade parameters.");
                    case 4   : return("Trade server is busy.");
                    case 5   : return("Old version of the client terminal.");
                    case 6   : return("No connection with trade server.");
                    case 7   : return("Not enough rights.");
                    case 8   : return("Too frequent requests.");
                    case 9   : return("Malfunctional trade operation.");     
                    case 64  : return("Account disabled.");
                    case 65  : return("Invalid account.");
                    case 128 : return("Trade timeout.");
                    case 129 : return("Invalid price.");
                    case 130 : return("Invalid stops.");
                    case 131 : return("Invalid trade volume.");
                    case 132 : return("Market is closed.");
                    // Code 145 later returns this same string. The message cannot be mapped back
                    // to a unique code, so Code remains the value to compare against.
                    case 133 : return("Trade is disabled.");
                    case 134 : return("Not enough money.");
                    case 135 : return("Price changed.");
                    case 136 : return("Off quotes.");
                    case 137 : return("Broker is busy.");
                    case 138 : return("Requote.");
                    case 139 : return("Order is locked.");
                    case 141 : return("Too many requests.");
                    case 144 : return("Trade modify denied because order is too close to market.");   
                    case 145 : return("Trade is disabled.");   
                    case 146 : return("Trade context is busy.");
                    case 147 : return("Expirations are denied by broker.");
                    // The switch lists cases for 139, 141 and 144 but none for 140, 142 or 143.
                    // Those three fall through to the default branch.
                    case 148 : return("Amount of open and pending orders has reached the limit.");
                    case 149 : return("An attempt to open an order opposite to the existing one when hedging is disabled.");
                    case 150 : return("An attempt to close an order contravening the FIFO rule."); 
                    case 4000: return("No error.");
                    case 4001: return("Wrong function pointer.");
                    case 4002: return("Array index is out of range.");
                    case 4003: return("No memory for function call stack.");
                    case 4004: return("Recursive stack overflow.");
                    case 4005: return("Not enough stack for parameter.");
                    case 4006: return("No memory for parameter string.");
                    case 4007: return("No memory for temp string.");
                    case 4008: return("Not initialized string.");
                    case 4009: return("Not initialized string in array.");
                    case 4010: return("No memory for array string.");
                    case 4011: return("Too long string.");
                    case 4012: return("Remainder from zero divide.");
                    case 4013: return("Zero divide.");
                    case 4014: return("Unknown command.");
                    case 4015: return("Wrong jump (never generated error).");
                    case 4016: return("Non-initialized array.");
                    case 4017: return("Dll calls are not allowed.");
                    case 4018: return("Cannot load library.");
                    case 4019: return("Cannot call function.");
                    case 4020: return("Expert function calls are not allowed.");
                    case 4021: return("Not enough memory for temp string returned from function.");
                    case 4022: return("System is busy (never generated error).");                
                    case 4050: return("Invalid function parameters count.");
                    case 4051: return("Invalid function parameter value.");
                    case 4052: return("String function internal error.");
                    case 4053: return("Some array error.");
                    case 4054: return("Incorrect series array using.");
                    case 4055: return("Custom indicator error.");
                    case 4056: return("Arrays are incompatible.");
                    case 4057: return("Global variables processing error.");
                    case 4058: return("Global variable not found.");
                    case 4059: return("Function is not allowed in testing mode.");
                    case 4060: return("Function is not confirmed.");
                    case 4061: return("Mail sending error.");
                    case 4062: return("String parameter expected.");
                    case 4063: return("Integer parameter expected.");
                    case 4064: return("Double parameter expected.");
                    case 4065: return("Array as parameter expected.");
                    case 4066: return("Requested history data is under updating");                 
                    // Between the 4000 block and the 4099 block there are no cases for 4067 to
                    // 4098. Any of those codes yields the generic unknown-error text.
                    case 4099: return("End of file.");                
                    case 4100: return("Some file error.");
                    case 4101: return("Wrong file name.");
                    case 4102: return("Too many opened files.");
                    case 4103: return("Cannot open file.");
                    case 4104: return("Incompatible access to a file.");
                    case 4105: return("No order selected.");
                    case 4106: return("Unknown symbol.");
                    case 4107: return("Invalid price parameter for trade function.");
                    case 4108: return("Invalid ticket.");
                    case 4109: return("Trade is not allowed.");
                    case 4110: return("Longs are not allowed.");
                    case 4111: return("Shorts are not allowed.");
                    case 4201: return("Unknown chart property.");
                    case 4202: return("Chart not found.");
                    case 4203: return("Chart subwindow not found.");
                    case 4204: return("Chart indicator not found.");
                    case 4205: return("Symbol select error.");
                    case 4206: return("Notification send error.");
                    case 4207: return("Notification parameter error.");
                    case 4210: return("File deletion error.");
                    case 4211: return("Incorrect object name.");
                    case 4212: return("Object does not exist.");
                    case 4213: return("Unknown object property.");
                    case 4214: return("Object creation error.");
                    case 4215: return("Incorrect object list.");
                    // Any code without a case lands here, for example new MT4Error(140).Message
                    // returns "Unknown error, code: 140", so the number is never lost from the
                    // text.
                    default: return string.Format("Unknown error, code: {0}", Code);
                }
            }
        }

        /// <summary>
        /// Construct an object describing an error issued by the MetaTrader terminal.
        /// </summary>
        /// <param name="Code">The error code.</param>
        /// <param name="Ticket">The ticket representing the trade that triggered the error. </param>
        public MT4Error(int Code, int Ticket = 0)
        {
            // Neither argument is validated. Whatever the caller passes becomes the permanent Code
            // and Ticket.
            m_Code = Code;
            m_Ticket = Ticket;
            // The timestamp is taken here, so the recorded time is only as close to the failure as
            // the point where the caller creates this object.
            m_CreationDateTime = DateTime.Now;
        }
    }
}
