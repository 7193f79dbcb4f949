/*
 * Broadcasts refresh notices to the general room. Each public method posts a RefreshEvent message
 * that carries a fixed item type number and an ID, through the room given to the constructor.
 */
using System.Data.Linq;
using System.Data.OleDb;
using Ninject;
using otpnet;
using cytelor.Common.Network;
using cytelor.Data;

namespace cytelor.Server.Network {
	public class GlobalEvents : IGlobalEvents {
		readonly IRoom generalRoom;

		public GlobalEvents(IRoom generalRoom) {
			this.generalRoom = generalRoom;
		}

		/// <summary>
		/// Builds an anonymous payload with method, itemTypeId and eventId, and passes it to
		/// PostAsync without reading the call's result.
		/// </summary>
		void RefreshItem(int ItemTypeID, int EventID) {
			generalRoom.PostAsync(new
			{
				method = "RefreshEvent",
				itemTypeId = ItemTypeID,
				eventId = EventID
			});
		}

		public void RefreshSchedule(int scheduleID) {
			RefreshItem(3, scheduleID);
		}

		public void RefreshTimeCard(int timeCardID) {
			RefreshItem(9, timeCardID);
		}

		public void RefreshContact(int contactID) {
			RefreshItem(29, contactID);
		}

		public void RefreshInvoice(int invoiceID) {
			RefreshItem(27, invoiceID);
		}

		public void RefreshBillingPayments() {
			RefreshItem(28, -1);
		}

		/// <summary>
		/// Shares item type 9 with RefreshTimeCard. Like RefreshBillingPayments, it sends -1
		/// instead of a specific ID.
		/// </summary>
		public void RefreshTimeSheet() {
			RefreshItem(9, -1);
		}
	}
}
