/*
 * Holds the management settings and progress flags for one trade ticket: four partial take-profit
 * levels, breakeven, hard and virtual stop-loss values, a trailing stop and two stepped stop
 * moves. Nearly every member is a property that reads or writes one private field with no checks,
 * so callers own all validation and sequencing. Summary joins the ticket and most of the settings
 * into one line, and ToString returns that line. Every constructor runs a license check before
 * doing anything else. The ticket-taking constructors store the ticket, and only the two-argument
 * one then calls Init, whose body is empty.
 */
using Microsoft.VisualBasic;
using System;
using System.Drawing;

namespace GARRATOR.Base
{
    [Serializable()]
    [System.ComponentModel.LicenseProvider(typeof(AppLicenseProvider))]
    public partial class TradeManager
    {
        /// <summary>
        /// Six parameterless events: one per take-profit level, one for stop loss and one for
        /// breakeven. Handlers receive no arguments, so a subscriber that needs the ticket or the
        /// levels must keep its own reference to this instance.
        /// </summary>
        public delegate void TP1FiredEventHandler();
        public event TP1FiredEventHandler TP1Fired;
        public delegate void TP2FiredEventHandler();
        public event TP2FiredEventHandler TP2Fired;
        public delegate void TP3FiredEventHandler();
        public event TP3FiredEventHandler TP3Fired;
        public delegate void TP4FiredEventHandler();
        public event TP4FiredEventHandler TP4Fired;
        public delegate void SLFiredEventHandler();
        public event SLFiredEventHandler SLFired;
        public delegate void BEFiredEventHandler();
        public event BEFiredEventHandler BEFired;

        /// <summary>
        /// Summary does not include ProfileName, so ToString cannot tell apart two managers that
        /// share a ticket but have different profiles.
        /// </summary>
        private string _ProfileName;
        public string ProfileName
        {
            get
            {
                return _ProfileName;
            }
            set
            {
                _ProfileName = value;
            }
        }
        public string Summary
        {
            get
            {
                // Concatenates the raw fields in a fixed order, starting with the ticket and no
                // label. For example, ticket 12345 with UseTP1 true and UseTP2 false starts "12345
                // UseTP1 =True UseTP2 =False". Doubles such as lot sizes and price triggers use
                // the current culture's formatting, so the decimal separator can differ between
                // machines. Stop loss, take profit, lot size, comment, breakeven, hard and virtual
                // SL, and the TP executed flags are left out.
                return _Ticket.ToString() + " UseTP1 =" + _UseTP1.ToString() + " UseTP2 =" + _UseTP2.ToString() + " UseTP3 =" + _UseTP3.ToString() + " UseTP4 =" + _UseTP4.ToString() + " TP1PipsUpTrigger =" + _TP1PipsUpTrigger.ToString() + " TP1LotSize =" + _TP1LotSize.ToString() + " TP1LotPercentage =" + _TP1LotPercentage.ToString() + " TP2PipsUpTrigger =" + _TP2PipsUpTrigger.ToString() + " TP2Lotsize =" + _TP2Lotsize.ToString() + " TP2LotPercentage =" + _TP2LotPercentage.ToString() + " TP3PipsUpTrigger =" + _TP3PipsUpTrigger.ToString() + " TP3Lotsize =" + _TP3Lotsize.ToString() + " TP3LotPercentage =" + _TP3LotPercentage.ToString() + " TP4PipsUpTrigger =" + _TP4PipsUpTrigger.ToString() + " TP4Lotsize =" + _TP4Lotsize.ToString() + " TP4LotPercentage =" + _TP4LotPercentage.ToString() + "  " + " TP1PriceTrigger =" + _TP1PriceTrigger.ToString() + " TP2PriceTrigger =" + _TP2PriceTrigger.ToString() + " TP3PriceTrigger =" + _TP3PriceTrigger.ToString() + " TP4PriceTrigger =" + _TP4PriceTrigger.ToString() + " TrailTrigger =" + _TrailTrigger.ToString() + " TrailingStop =" + _TrailingStop.ToString() + " UseTrail =" + _UseTrail.ToString() + " IsUserManaged =" + _IsUserManaged.ToString() + " StopMove1Executed =" + _StopMove1Executed.ToString() + " UseStopMove1 =" + _UseStopMove1.ToString() + "  " + " StopMoveTrigger1 =" + _StopMoveTrigger1.ToString() + " StopMoveSetStopLoss1 =" + _StopMoveSetStopLoss1.ToString() + " StopMove2Executed =" + _StopMove2Executed.ToString() + " UseStopMove2 =" + _UseStopMove2.ToString() + " StopMoveTrigger2 =" + _StopMoveTrigger2.ToString() + " StopMoveSetStopLoss2 =" + _StopMoveSetStopLoss2.ToString();
            }
        }
        /// <summary>
        /// Returning Summary means debugger displays, string concatenation and list controls that
        /// call ToString all show the full settings line.
        /// </summary>
        public override string ToString()
        {
            return Summary;
        }
        /// <summary>
        /// Besides switching level one on, this flag decides whether TP1ExecutedImage returns an
        /// image or null.
        /// </summary>
        public bool UseTP1
        {
            get
            {
                return _UseTP1;
            }
            set
            {
                _UseTP1 = value;
            }
        }
        public bool UseTP2
        {
            get
            {
                return _UseTP2;
            }
            set
            {
                _UseTP2 = value;
            }
        }
        public bool UseTP3
        {
            get
            {
                return _UseTP3;
            }
            set
            {
                _UseTP3 = value;
            }
        }
        public bool UseTP4
        {
            get
            {
                return _UseTP4;
            }
            set
            {
                _UseTP4 = value;
            }
        }
        /// <summary>
        /// Only the ticket-taking constructors assign this, and Summary is the member that reads
        /// it.
        /// </summary>
        private int _Ticket;
        /// <summary>
        /// The plain trade values below have no properties in this class, so they can only be
        /// changed from inside TradeManager.
        /// </summary>
        private double _StopLoss;
        private double _TakeProfit;
        private double _LotSize;
        private string _Comment;
        /// <summary>
        /// Breakeven is kept as an on/off flag plus an integer pip distance. The setters accept any
        /// value, including zero or negative distances.
        /// </summary>
        private bool _UseBE;
        private int _BEAtPips;
        /// <summary>
        /// Hard and virtual stop losses each keep a flag, an integer pip distance and a double
        /// price. Nothing here converts between the pip distance and the price, so they can
        /// disagree.
        /// </summary>
        private bool _UseHardSL;
        private int _HardSLPips;
        private double _HardSLPrice;
        private bool _UseVirtualSL;
        private int _VirtualSLPips;
        private double _VirtualSLPrice;
        public bool UseBE
        {
            get
            {
                return _UseBE;
            }
            set
            {
                _UseBE = value;
            }
        }
        public int BEAtPips
        {
            get
            {
                return _BEAtPips;
            }
            set
            {
                _BEAtPips = value;
            }
        }
        private bool _UseTP1;
        private double _TP1LotSize;
        /// <summary>
        /// The percentage and the absolute lot size for level one are stored separately and are not
        /// kept in step, so callers choose which one to apply.
        /// </summary>
        private int _TP1LotPercentage;
        private int _TP1PipsUpTrigger;
        /// <summary>
        /// The price trigger has no property and only appears in Summary. Its value comes from code
        /// inside the class rather than from callers.
        /// </summary>
        private double _TP1PriceTrigger;
        /// <summary>
        /// Executed and Executing are independent flags. Setting one through its property leaves
        /// the other as it was, so a caller that moves a level from in-flight to done must update
        /// both.
        /// </summary>
        private bool _TP1Executed;
        private bool _TP1Executing;
        public int TP1PipsUpTrigger
        {
            get
            {
                return _TP1PipsUpTrigger;
            }
            set
            {
                _TP1PipsUpTrigger = value;
            }
        }
        public int TP1LotPercentage
        {
            get
            {
                return _TP1LotPercentage;
            }
            set
            {
                _TP1LotPercentage = value;
            }
        }
        public double TP1LotSize
        {
            get
            {
                return _TP1LotSize;
            }
            set
            {
                _TP1LotSize = value;
            }
        }
        public bool TP1Executed
        {
            get
            {
                return _TP1Executed;
            }
            set
            {
                _TP1Executed = value;
            }
        }
        public bool TP1Executing
        {
            get
            {
                return _TP1Executing;
            }
            set
            {
                _TP1Executing = value;
            }
        }
        /// <summary>
        /// Returns one of three results. It returns null when level one is disabled, the check
        /// resource when it has executed, and the delete resource when it is enabled but not
        /// executed. UseTP1 is tested first, so an executed flag on a disabled level still gives
        /// null.
        /// </summary>
        public Image TP1ExecutedImage
        {
            get
            {
                if (UseTP1)
                {
                    if ((_TP1Executed))
                    {
                        return GARRATOR.Base.Properties.Resources.check;
                    }
                    else
                    {
                        return GARRATOR.Base.Properties.Resources.delete;
                    }
                }
                else
                {
                    return null;
                }
            }
        }
        private bool _UseTP2;
        private double _TP2Lotsize;
        /// <summary>
        /// The explicit zero matches the default for an int. Level one's percentage has no
        /// initialiser and also starts at zero.
        /// </summary>
        private int _TP2LotPercentage = 0;
        private int _TP2PipsUpTrigger;
        private double _TP2PriceTrigger;
        private bool _TP2Executed;
        private bool _TP2Executing;
        /// <summary>
        /// Level two mirrors level one: a pip trigger, a lot size and a lot percentage, each stored
        /// exactly as given.
        /// </summary>
        public int TP2PipsUpTrigger
        {
            get
            {
                return _TP2PipsUpTrigger;
            }
            set
            {
                _TP2PipsUpTrigger = value;
            }
        }
        public double TP2LotSize
        {
            get
            {
                return _TP2Lotsize;
            }
            set
            {
                _TP2Lotsize = value;
            }
        }
        public int TP2LotPercentage
        {
            get
            {
                return _TP2LotPercentage;
            }
            set
            {
                _TP2LotPercentage = value;
            }
        }
        /// <summary>
        /// As with level one, this flag and TP2Executing are set independently.
        /// </summary>
        public bool TP2Executed
        {
            get
            {
                return _TP2Executed;
            }
            set
            {
                _TP2Executed = value;
            }
        }
        public bool TP2Executing
        {
            get
            {
                return _TP2Executing;
            }
            set
            {
                _TP2Executing = value;
            }
        }
        /// <summary>
        /// Uses the same three-way rule as TP1ExecutedImage, but tests UseTP2 and _TP2Executed.
        /// </summary>
        public Image TP2ExecutedImage
        {
            get
            {
                if (UseTP2)
                {
                    if ((_TP2Executed))
                    {
                        return GARRATOR.Base.Properties.Resources.check;
                    }
                    else
                    {
                        return GARRATOR.Base.Properties.Resources.delete;
                    }
                }
                else
                {
                    return null;
                }
            }
        }
        private bool _UseTP3;
        private double _TP3Lotsize;
        private int _TP3LotPercentage = 0;
        private int _TP3PipsUpTrigger;
        private double _TP3PriceTrigger;
        private bool _TP3Executed;
        private bool _TP3Executing;
        /// <summary>
        /// Level three has the same field set and setter behaviour as levels one and two.
        /// </summary>
        public int TP3PipsUpTrigger
        {
            get
            {
                return _TP3PipsUpTrigger;
            }
            set
            {
                _TP3PipsUpTrigger = value;
            }
        }
        public double TP3LotSize
        {
            get
            {
                return _TP3Lotsize;
            }
            set
            {
                _TP3Lotsize = value;
            }
        }
        public int TP3LotPercentage
        {
            get
            {
                return _TP3LotPercentage;
            }
            set
            {
                _TP3LotPercentage = value;
            }
        }
        public bool TP3Executed
        {
            get
            {
                return _TP3Executed;
            }
            set
            {
                _TP3Executed = value;
            }
        }
        public bool TP3Executing
        {
            get
            {
                return _TP3Executing;
            }
            set
            {
                _TP3Executing = value;
            }
        }
        /// <summary>
        /// Returns null, check or delete for level three, testing the enable flag before the
        /// executed flag.
        /// </summary>
        public Image TP3ExecutedImage
        {
            get
            {
                if (UseTP3)
                {
                    if ((_TP3Executed))
                    {
                        return GARRATOR.Base.Properties.Resources.check;
                    }
                    else
                    {
                        return GARRATOR.Base.Properties.Resources.delete;
                    }
                }
                else
                {
                    return null;
                }
            }
        }
        private bool _UseTP4;
        private double _TP4Lotsize;
        private int _TP4LotPercentage = 0;
        private int _TP4PipsUpTrigger;
        private double _TP4PriceTrigger;
        private bool _TP4Executed;
        private bool _TP4Executing;
        /// <summary>
        /// Level four is the last partial level and follows the same pattern as the other three.
        /// </summary>
        public int TP4PipsUpTrigger
        {
            get
            {
                return _TP4PipsUpTrigger;
            }
            set
            {
                _TP4PipsUpTrigger = value;
            }
        }
        public double TP4LotSize
        {
            get
            {
                return _TP4Lotsize;
            }
            set
            {
                _TP4Lotsize = value;
            }
        }
        public int TP4LotPercentage
        {
            get
            {
                return _TP4LotPercentage;
            }
            set
            {
                _TP4LotPercentage = value;
            }
        }
        public bool TP4Executed
        {
            get
            {
                return _TP4Executed;
            }
            set
            {
                _TP4Executed = value;
            }
        }
        public bool TP4Executing
        {
            get
            {
                return _TP4Executing;
            }
            set
            {
                _TP4Executing = value;
            }
        }
        /// <summary>
        /// Returns null, check or delete for level four, using the same order of tests as the other
        /// levels.
        /// </summary>
        public Image TP4ExecutedImage
        {
            get
            {
                if (UseTP4)
                {
                    if ((_TP4Executed))
                    {
                        return GARRATOR.Base.Properties.Resources.check;
                    }
                    else
                    {
                        return GARRATOR.Base.Properties.Resources.delete;
                    }
                }
                else
                {
                    return null;
                }
            }
        }
        /// <summary>
        /// Summary includes this flag, and it is exposed through IsUserManaged.
        /// </summary>
        private bool _IsUserManaged;
        /// <summary>
        /// Only this setter changes the flag. Init and the constructors leave it false.
        /// </summary>
        public bool IsInitialised
        {
            get
            {
                return _IsInitialised;
            }
            set
            {
                _IsInitialised = value;
            }
        }
        /// <summary>
        /// The trailing stop needs both an integer trigger and an integer stop distance, plus
        /// UseTrail to enable it. None of the three is checked against the others.
        /// </summary>
        public int TrailTrigger
        {
            get
            {
                return _TrailTrigger;
            }
            set
            {
                _TrailTrigger = value;
            }
        }
        public int TrailingStop
        {
            get
            {
                return _TrailingStop;
            }
            set
            {
                _TrailingStop = value;
            }
        }
        public bool UseTrail
        {
            get
            {
                return _UseTrail;
            }
            set
            {
                _UseTrail = value;
            }
        }
        public bool IsUserManaged
        {
            get
            {
                return _IsUserManaged;
            }
            set
            {
                _IsUserManaged = value;
            }
        }
        /// <summary>
        /// Each stop move has an enable flag, a trigger, a new stop-loss value and an executed
        /// flag. The executed flag can be set whether or not the move is enabled.
        /// </summary>
        public bool StopMove1Executed
        {
            get
            {
                return _StopMove1Executed;
            }
            set
            {
                _StopMove1Executed = value;
            }
        }
        public bool UseStopMove1
        {
            get
            {
                return _UseStopMove1;
            }
            set
            {
                _UseStopMove1 = value;
            }
        }
        /// <summary>
        /// A trigger and the stop-loss value applied when it is reached. Both are integers and can
        /// take any value, including zero.
        /// </summary>
        public int StopMoveTrigger1
        {
            get
            {
                return _StopMoveTrigger1;
            }
            set
            {
                _StopMoveTrigger1 = value;
            }
        }
        public int StopMoveSetStopLoss1
        {
            get
            {
                return _StopMoveSetStopLoss1;
            }
            set
            {
                _StopMoveSetStopLoss1 = value;
            }
        }
        /// <summary>
        /// The second stop move keeps its own flags, so completing move one does not mark move two
        /// as executed.
        /// </summary>
        public bool StopMove2Executed
        {
            get
            {
                return _StopMove2Executed;
            }
            set
            {
                _StopMove2Executed = value;
            }
        }
        public bool UseStopMove2
        {
            get
            {
                return _UseStopMove2;
            }
            set
            {
                _UseStopMove2 = value;
            }
        }
        /// <summary>
        /// The second move's trigger is not required to lie beyond the first's. Ordering the two
        /// moves is left to the caller.
        /// </summary>
        public int StopMoveTrigger2
        {
            get
            {
                return _StopMoveTrigger2;
            }
            set
            {
                _StopMoveTrigger2 = value;
            }
        }
        public int StopMoveSetStopLoss2
        {
            get
            {
                return _StopMoveSetStopLoss2;
            }
            set
            {
                _StopMoveSetStopLoss2 = value;
            }
        }
        /// <summary>
        /// These fields back the trailing-stop and stop-move properties above. All of them start at
        /// zero or false.
        /// </summary>
        private int _TrailTrigger;
        private int _TrailingStop;
        private bool _UseTrail;
        private bool _StopMove1Executed;
        private bool _UseStopMove1;
        private int _StopMoveTrigger1;
        private int _StopMoveSetStopLoss1;
        private bool _StopMove2Executed;
        private bool _UseStopMove2;
        private int _StopMoveTrigger2;
        private int _StopMoveSetStopLoss2;

        public TradeManager()
        {
            // LicenseManager.Validate asks the provider named in the class's LicenseProvider
            // attribute to check the type. It throws a LicenseException when no valid license is
            // granted, so no instance is created.
            System.ComponentModel.LicenseManager.Validate(typeof(GARRATOR.Base.TradeManager));
        }

        /// <summary>
        /// Stores the ticket and then calls Init. The license check comes first, so an unlicensed
        /// call fails before any field is set.
        /// </summary>
        public TradeManager(int TicketNumber, MetaTraderApi.MetaTrader Instance)
        {
            System.ComponentModel.LicenseManager.Validate(typeof(GARRATOR.Base.TradeManager));
            _Ticket = TicketNumber;
            Init();
        }

        /// <summary>
        /// Stores the ticket but does not call Init, unlike the two-argument constructor.
        /// </summary>
        public TradeManager(int TicketNumber, enTradeManagerRunningState RunningState, MetaTraderApi.MetaTrader Instance)
        {
            System.ComponentModel.LicenseManager.Validate(typeof(GARRATOR.Base.TradeManager));
            _Ticket = TicketNumber;
        }

        /// <summary>
        /// Starts false. No constructor or Init sets it, so it becomes true only when a caller uses
        /// the IsInitialised setter.
        /// </summary>
        private bool _IsInitialised;

        /// <summary>
        /// The body is empty, so calling Init changes no state. The two-argument constructor still
        /// calls it right after storing the ticket.
        /// </summary>
        public void Init()
        {

        }
    }
}
