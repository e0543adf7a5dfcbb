/*
 * Declares a D-Bus interface with a string-carrying update event, an update request and a string
 * query.
 */
using System;
using DBus;

namespace oblavia.DraleZo
{
    public delegate void SupplyResponseHandler(String supplyInfo);
    [Interface("local.godex_driver")]
    public interface DBusSupplyInformation
    {
        event SupplyResponseHandler SI_Update;
        void update_req();
        String SIRequest();
    }
}
