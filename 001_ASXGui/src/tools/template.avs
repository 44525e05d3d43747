__aud__
__del__
