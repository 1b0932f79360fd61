/*
 * Holds one validation result as a value that cannot change after construction: an enum
 * identifier, a type, text and optional property names. Equality and ordering work against the
 * IValidationMessage interface.
 */
using System;
using ProFi.Contracts;

namespace ProFi.Validation
{
    internal struct ValidationMessage : IValidationMessage, IComparable<IValidationMessage>
    {
        public ValidationMessage(EValidationMessageID id, EValidationType type, String message)
        : this()
        {
            ValidationID = id;
            Type = type;
            Text = message;
        }

        public ValidationMessage(EValidationMessageID id, EValidationType type, String message, String propertyName, String depencyProperty)
            : this(id, type, message)
        {
            PropertyName = propertyName;
            DepencyProperty = depencyProperty;
        }

        public int ID
        {
            // Exposes the enum identifier as its underlying int.
            get { return (int)ValidationID; }
        }

        public EValidationType Type
        {
            get;
            private set;
        }

        public String Text
        {
            get;
            private set;
        }

        public String DepencyProperty
        {
            get;
            private set;
        }

        public String PropertyName
        {
            get;
            private set;
        }

        public EValidationMessageID ValidationID
        {
            get;
            private set;
        }

        #region - - - - - - IEquatable<IValidationMessage> - - - - - -

        public override int GetHashCode()
        {
            return base.GetHashCode();
        }

        public override bool Equals(object obj)
        {
            return Equals(obj as IValidationMessage);
        }

        public bool Equals(IValidationMessage obj)
        {
            // Matches on Type, ID and Text only, so PropertyName and DepencyProperty never affect
            // equality.
            return (((((obj != null)
                && (Type == obj.Type))
                && (ID == obj.ID))
                && (String.Equals(Text, obj.Text))));
        }
        #endregion

        public int CompareTo(IValidationMessage other)
        {
            // Orders solely by ID, so two messages with equal IDs but different text compare as 0.
            return this.ID.CompareTo(other.ID);
        }

    }
}
