/*
 * Maps the keyvaluestore table, where each row links a key to a text value and a username. The
 * compute and validate hooks are empty, so rows are stored exactly as given.
 */
using LorraTia.Results.Framework;

namespace LorraTia.Results.BusinessLogic
{
    [MappingClass("keyvaluestore")]
    [Revision("1.0.0.0")]
    public class KeyValueStore : RelationalMapping
    {
        /// <summary>
        /// Stored in column store_key as nvarchar of up to 256 characters, so Unicode keys are
        /// allowed.
        /// </summary>
        [Field("store_key")]
        [SqlType("nvarchar"
                , 256)]
        public string keyName;

        /// <summary>
        /// The data stored against the key
        /// </summary>
        [Field("store_value")]
        [SqlType("ntext"
                , -1)]
        public string value;

        /// <summary>
        /// The user the value is associated with
        /// </summary>
        [Field("username")]
        [SqlType("varchar"
                , 20)]
        public string userid;



        public KeyValueStore(QueryParams q)
            : base(q)
        {
        }



        public override void computeAdd()
        {
        }

        public override void computeEdit()
        {
        }

        public override void validate()
        {
        }
    }
}
