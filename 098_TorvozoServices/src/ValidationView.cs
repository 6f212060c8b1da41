/*
 * Yes/no answer with a message, used for rights and checks; by default Value is true and Message
 * is empty. ServicesHelper merges several of these by ORing or ANDing Value and joining messages
 * with newlines.
 */
using System;

namespace Torvozo.Services
{
    [Serializable]
    public class ValidationView
    {
        public ValidationView()
            : this(true)
        {
        }

        public ValidationView(bool value)
            : this(value, string.Empty)
        {
        }

        public ValidationView(bool value, string message)
        {
            Value = value;
            Message = message;
        }

        public bool Value { get; set; }

        public string Message { get; set; }

        public ValidationViewDetailType DetailType { get; set; }

        public string Details { get; set; }
    }
}
