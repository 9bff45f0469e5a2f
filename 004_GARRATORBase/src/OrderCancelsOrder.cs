/*
 * Pairs a symbol with two trades, held as plain public fields.
 */
namespace GARRATOR.Base
{
    public class OrderCancelsOrder
    {
        public string Symbol;
        public Trade Order1Trade;
        public Trade Order2Trade;
    }
}
