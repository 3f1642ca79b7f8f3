/*
 * Ranks four priorities upward from 0 to 3, so smppMessagePriorityLow is 0 and
 * smppMessagePriorityUrgent is 3.
 */
namespace nsoftware.IPWorksIM {
	public enum SmppMessagePriorities {
		smppMessagePriorityLow = 0,
		smppMessagePriorityNormal,
		smppMessagePriorityHigh,
		smppMessagePriorityUrgent,
	}
}
