using System;

namespace otpnet
{
    /// <summary>
    /// Envelope of a JSON message (MessageType.Json): serialized as { "action", "topic", "data" }.
    /// </summary>
    public class Object<TAction, TTopic, TData>
    {
        public TAction action { get; set; }
        public TTopic topic { get; set; }
        public TData data { get; set; }

        public Object(TAction action, TTopic topic, TData data)
        {
            this.action = action;
            this.topic = topic;
            this.data = data;
        }
    }

    /// <summary>
    /// Data of a JSON message: its values in order, as Item1, Item2.
    /// </summary>
    public class ObjectData<T1> : Tuple<T1>
    {
        public ObjectData(T1 item1) : base(item1)
        {
        }
    }

    public class ObjectData<T1, T2> : Tuple<T1, T2>
    {
        public ObjectData(T1 item1, T2 item2) : base(item1, item2)
        {
        }
    }
}
