namespace OpcxmlClient
{
   using System;
   using System.Collections;
   using AutoPoll.xmldasrv;

   /// <summary>
   /// A subscription as it was requested: the item list and the settings typed for it, and the
   /// handles of the request and of the server's reply.
   /// </summary>
   public class SubscriptionDef
   {
      public SubscribeRequestItemList sList;
      public string PingRate;
      public string SamplingRate;
      public string DeadBand;
      public bool Buffering;
      public bool ValuesOnReturn;
      public string SubscriptionHandle;
      public string ClientReqHandle;
   }

   /// <summary>The subscriptions made and not yet cancelled.</summary>
   public class SubscriptionCollection : CollectionBase
   {
      public void Add(SubscriptionDef sd)
      {
         List.Add(sd);
      }

      public void Remove(SubscriptionDef sd)
      {
         List.Remove(sd);
      }
   }
}
