# DownMix(clip, channels): mixes a clip of 3 to 6 channels (L R C [LFE] [Ls Rs]) down to stereo:
# left and right keep their side, the centre goes into both, and so do the surrounds (the last two
# channels) when there are five or six.
function DownMix(clip a, int channels)
{
  front = MixAudio(GetChannel(a, 1, 2), GetChannel(a, 3, 3), 0.5858, 0.4142)
  return channels > 4 ? MixAudio(front, GetChannel(a, channels - 1, channels), 0.7071, 0.2929) : front
}
