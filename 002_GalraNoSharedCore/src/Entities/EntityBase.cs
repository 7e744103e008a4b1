using System;
using System.ComponentModel.DataAnnotations.Schema;

namespace GalraNo.Shared.Core.Entities
{
    /// <summary>
    /// Identity-based entity; Id is not mapped by EF, and a null Id marks a transient, unsaved
    /// instance.
    /// </summary>
    public abstract class EntityBase
    {
        ///<summary>Gets or sets the unique identifier.
        /// </summary>
        [NotMapped]
        public Guid? Id
        {
            get => _id;
            protected set => _id = value;
        }

        /// <summary>
        /// determines if entity is validated or not. Each entity should implement his own validation
        /// </summary>
        protected bool ValidState;

        /// <summary>
        /// Determines if the Entity instance is new or previously existing
        /// </summary>
        /// <returns>
        /// <c>true</c> if the instance is transient; otherwise, <c>false</c>.
        /// </returns>
        public bool IsTransient()
        {
            return Id == null;
        }

        /// <summary>
        /// Determines if two objects are the same.
        /// </summary>
        /// <param name="value">The Object to be compared</param>
        /// <returns>
        ///   <c>true</c> if the two objects are equal; otherwise, <c>false</c>.
        /// </returns>
        public override bool Equals(Object value)
        {
            if (value == null || !(value is EntityBase))
                return false;

            // Remarks in MSDN: if(Object.ReferenceEquals(this, value))
            if (ReferenceEquals(this, value)) return true;

            if (GetType() != value.GetType())
                return false;

            var item = (EntityBase)value;

            // Two transient entities are never equal unless they are the same reference, even when
            // they are of the same type.
            return !(item.IsTransient() || IsTransient()) && (item.Id == Id);
        }

        /// <summary>
        /// Returns a hash code of this Entity instance.
        /// </summary>
        /// <returns>
        /// A hash code.
        /// </returns>
        public override int GetHashCode()
        {
            if (!IsTransient())
            {
                // The hash is cached at first use once Id is set, so it stays fixed even if Id
                // changes later, keeping hashed collections consistent.
                if (!_requestedHashCode.HasValue)
                    _requestedHashCode = Id.GetHashCode() ^ 31; // XOR for random distribution

                return _requestedHashCode.Value;
            }

            // Transient instances use the reference hash, which matches their reference-only
            // equality.
            return base.GetHashCode();
        }

        /// <summary>
        /// Determines if two objects are equal, this operator in overrider.
        /// </summary>
        /// <param name="left">The Left Side of the operation.</param>
        /// <param name="right">The Right Side of the operation.</param>
        /// <returns></returns>
        public static bool operator ==(EntityBase left, EntityBase right)
        {
            // Static object.Equals is used to test for null, because == here would recurse into
            // this operator.
            if (Equals(left, null))
                return Equals(right, null);

            return left.Equals(right);
        }

        /// <summary>
        /// Determines if two objects are not equal, this operator is overriden.
        /// </summary>
        /// <param name="left">The Left Side of the operation.</param>
        /// <param name="right">The Right Side of the operation.</param>
        /// <returns></returns>
        public static bool operator !=(EntityBase left, EntityBase right)
        {
            return !(left == right);
        }

        /// <summary>Indicates whether this instance is valid.
        /// </summary>
        /// <returns>
        /// A <see cref="bool"/> value indicating whether this instance is valid.
        /// </returns>
        public virtual bool IsValid()
        {
            return ValidState;
        }

        private int? _requestedHashCode;
        private Guid? _id;
    }
}
