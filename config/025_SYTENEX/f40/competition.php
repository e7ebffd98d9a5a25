<?xml version="1.0" encoding="utf-8"?>
<!-- F40 feed (squads) of the national-team competition 25005 (Elvitra 25005, season 2026), made for the run: python3 -m http.server
     on port 8726 serves this folder, and the OMO URL_COMPETICION setting asks it for competition.php?...&feed_type=f40 -->
<SoccerFeed>
  <SoccerDocument Type="SQUADS Latest" competition_id="25005" season_id="2026">
    <Team uID="t25001">
      <Name>Selección SYTENEX</Name>
      <Player uID="p25003">
        <Name>Sergio Selección</Name>
        <Stat Type="caps">12</Stat>
        <Stat Type="goals">3</Stat>
      </Player>
    </Team>
  </SoccerDocument>
</SoccerFeed>
