namespace otpnet
{
    public static class ErrorMessage
    {
        public const string ROOM_NOT_JOINED = "You must join the room first.";
        public const string ROOM_NOT_SUBSCRIBED = "You must join or subscribe to the room first.";
        public const string NETWORK_NOT_JOINED = "You must join the network first.";
    }
}
