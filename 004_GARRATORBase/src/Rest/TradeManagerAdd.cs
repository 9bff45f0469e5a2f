/*
 * Sends one trade manager profile's take-profit triggers, break-even, stop-loss and trailing-stop
 * values to the REST API under the configured username; the constructor checks the license, then
 * keeps the profile for Publish.
 */
using System.Data.Linq;

using System.ComponentModel;
using System.Runtime.CompilerServices;

namespace GARRATOR.Base.Rest
{
	[ LicenseProvider(typeof(eAVtdTmA92s1FrKPWn.eW88OHcvSQvdcikNq7)) ]
	public class TradeManagerAdd
	{
		#region Ctor

		/// <summary>
		/// Creates a new instance of the REST TradeManagerAdd command handler.
		/// </summary>
		[MethodImpl(MethodImplOptions.NoInlining)]
		public TradeManagerAdd(TradeManager TradeManager)
		{
			// Throws LicenseException when no license is granted, so no handler is built.
			System.ComponentModel.LicenseManager.Validate(typeof(TradeManagerAdd));
			_om = TradeManager;
		}

		#endregion

		[MethodImpl(MethodImplOptions.NoInlining)]
		public void Publish()
		{
			GARRATOR.APIClient.GARRATOR_Rest_API.CallTradeManagerAdd(Settings.Instance.Username, _om.ProfileName, _om.TP1PipsUpTrigger, _om.TP2PipsUpTrigger, _om.TP3PipsUpTrigger, _om.TP4PipsUpTrigger, _om.BEAtPips, _om.StopMoveSetStopLoss1, _om.TrailingStop);
		}
		private TradeManager _om;
	}
}
